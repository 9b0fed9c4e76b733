' Saves one insurance record from the edit form into the MySQL table versicherungsnehmer, and
' keeps a strip of per-column filter text boxes lined up with the main grid. A save runs the form
' check first. It then builds an INSERT for a new record or an UPDATE for an existing one,
' executes it, reloads the current view through the ribbon combo and writes the earlier filter
' texts back. The filter boxes live in pnlFilters, one per dgView column, and each carries its
' column's name in Tag. That name is the key by which the save restores filter texts, the redraw
' positions boxes and SpalteGezeigt decides visibility. UpdateViewWithFieldsAndFilters must build
' the boxes before RedrawFilterboxes can place them, and the redraw runs again whenever the grid
' scrolls.
Option Explicit On
Imports MySql.Data.MySqlClient
Imports Microsoft.Office.Interop
Imports System.Net.Mail
Imports MySql.Data.Types
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Versicherungsverwaltung - versicherungspanel.vb"
    ''' <summary>
    ''' Click handler for saving. Nothing reaches the database unless PrüfeVersicherungForm passes.
    ''' Any exception inside the Try, from opening the connection to refreshing the view, ends in
    ''' the Catch, which closes the connection and reports a bug message with the stack trace.
    ''' </summary>
    Private Sub VersicherungSpeichern(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVersicherungSpeichern.Click
        Dim conVersicherung As New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";Compress=true")
        Try
            ' Only a passing check shows the loading indicator; on failure the handler returns
            ' before the connection is opened, leaving the marked fields for the user.
            If PrüfeVersicherungForm() = True Then StartLoading("Speichern...") Else Exit Sub 'Prüfe Form auf Integrität

            'Für spätere Verwendung Filter speichern
            Dim lstFilters As New List(Of Filter)
            ' Filter texts are copied before the view is reloaded so they can be written back
            ' afterwards by column name; a new Filter is created after each Add so every list
            ' entry is a separate object.
            Dim newFilter As New Filter
            For Each newTxtFilter As TextBox In pnlFilters.Controls
                newFilter.strFeldname = newTxtFilter.Tag.ToString
                newFilter.strFeldwert = newTxtFilter.Text
                lstFilters.Add(newFilter)
                newFilter = New Filter
            Next

            'Verbindung zum SQL-Server herstellen
            conVersicherung.Open()            'Datenbankverbindung öffnen

            Dim Befehl As MySqlCommand
            Dim versicherungsID As Integer
            Dim mitgliedsnr2 As Integer
            Dim btnAktion As RibbonButton
            'Falls neue Versicherung, dann INSERT, sonst UPDATE
            If txtVersicherungsID.Text = "" Then
                'Neue Versicherung
                Dim intAktiv As Integer = 0
                ' A record whose Abschlussdatum is today or earlier is stored as active; a date
                ' one month ahead gives aktiv 0. The UPDATE below has no aktiv column, so editing
                ' leaves that flag as it was.
                If dtpAbschlussdatum.Value <= Now Then intAktiv = 1
                ' For a new record id is sent as 0 and the assigned id is read later from
                ' LastInsertedId; last_sync comes from the server clock via NOW() in both
                ' statements.
                Befehl = New MySqlCommand("INSERT INTO `versicherungsnehmer` (`id`, `verwendungszweck`, `grundwert`, `abschlussdatum`, `mitglied_id`, `versicherungs_id`, `last_sync`, `aktiv`, `vn_name`, `vn_strasse`, `vn_plz`, `vn_ort`, `vn_telefon`, `bank_institut`, `bank_blz`, `bank_konto`, `bank_inhaber`, `verwaltungsgebuehr`, `sonderbeitrag_nutzen`, `sonderbeitrag_wert`, `vn_email`, `enddatum`, `zusatzbeitrag`, `vn_vorname`, `vn_anrede`, `kommentar`, `zusatzspalte1`, `zusatzspalte2`, `zusatzspalte3`, `sparte`, `vn_email_aktiv`, `sepa_unterrichtung`)VALUES (?val01, ?val02, ?val03, ?val04, ?val05, ?val06, NOW(), '" & intAktiv & "', ?val07, ?val08, ?val09, ?val10, ?val11, ?val12, ?val13, ?val14, ?val15, ?val16, ?val17, ?val18, ?val19, ?val20, ?val21, ?val22, ?val23, ?val24, ?val25, ?val26, ?val27, (SELECT id FROM sparten ORDER BY id ASC LIMIT 1 OFFSET ?val30), ?val31, ?val32)", conVersicherung)
                versicherungsID = 0
                btnAktion = btnNeu
            Else
                'Alte Versicherung editieren
                Befehl = New MySqlCommand("UPDATE `versicherungsnehmer` SET `verwendungszweck` = ?val02, `grundwert` = ?val03, `abschlussdatum` = ?val04, `mitglied_id` = ?val05, `versicherungs_id` = ?val06, `last_sync` = NOW(), `sparte` = (SELECT id FROM sparten ORDER BY id ASC LIMIT 1 OFFSET ?val30), `vn_name` = ?val07, `vn_strasse` = ?val08, `vn_plz` = ?val09, `vn_ort` = ?val10, `vn_telefon` = ?val11, `bank_institut` = ?val12, `bank_blz` = ?val13, `bank_konto` = ?val14, `bank_inhaber` = ?val15, `verwaltungsgebuehr` = ?val16, `sonderbeitrag_nutzen` = ?val17, `sonderbeitrag_wert` = ?val18, `vn_email` = ?val19, `enddatum` = ?val20, `zusatzbeitrag` = ?val21, `vn_vorname` = ?val22, `vn_anrede` = ?val23, `kommentar` = ?val24, `zusatzspalte1` = ?val25, `zusatzspalte2` = ?val26, `zusatzspalte3` = ?val27, `vn_email_aktiv` = ?val31, `sepa_Unterrichtung` = ?val32 WHERE `id` = ?val01", conVersicherung)
                ' For an existing record the id text is the key matched by WHERE `id` = ?val01; a
                ' non-numeric text makes CInt throw, and the Catch reports it without writing
                ' anything.
                versicherungsID = CInt(txtVersicherungsID.Text)
                btnAktion = btnEditieren
            End If
            ' The check guarantees a numeric member number of at least eight characters, but a
            ' value beyond Integer range still makes CInt throw, so nothing is written and the
            ' error is reported.
            mitgliedsnr2 = CInt(txtVMitgliedsnr.Text)
            Befehl.Parameters.AddWithValue("?val01", versicherungsID)
            Befehl.Parameters.AddWithValue("?val02", txtVerwendungszweck.Text)
            ' German notation becomes SQL notation: thousands points are dropped and the decimal
            ' comma becomes a point, e.g. "1.234,50" is sent as "1234.50". The amounts below do the same.
            Befehl.Parameters.AddWithValue("?val03", txtGrundwert.Text.Replace(".", "").Replace(",", "."))
            Befehl.Parameters.AddWithValue("?val04", Mathematisches.deDatumZuSQLDatum(dtpAbschlussdatum.Text))
            Befehl.Parameters.AddWithValue("?val05", mitgliedsnr2)
            ' versicherungs_id comes from the Tag of the id box, not from its Text; the Text holds
            ' the row id used for ?val01.
            Befehl.Parameters.AddWithValue("?val06", txtVersicherungsID.Tag)
            Befehl.Parameters.AddWithValue("?val07", txtVNName.Text)
            Befehl.Parameters.AddWithValue("?val08", txtVNStrasse.Text)
            Befehl.Parameters.AddWithValue("?val09", txtVNPLZ.Text)
            Befehl.Parameters.AddWithValue("?val10", txtVNOrt.Text)
            Befehl.Parameters.AddWithValue("?val11", txtVNTelefon.Text)
            Befehl.Parameters.AddWithValue("?val12", txtVNBank.Text)
            Befehl.Parameters.AddWithValue("?val13", txtVNBLZ.Text)
            Befehl.Parameters.AddWithValue("?val14", txtVNKonto.Text)
            Befehl.Parameters.AddWithValue("?val15", txtVNInhaber.Text)
            Befehl.Parameters.AddWithValue("?val16", txtGebühr.Text.Replace(".", "").Replace(",", "."))
            Befehl.Parameters.AddWithValue("?val17", chkSonderbeitrag.Checked)
            Befehl.Parameters.AddWithValue("?val18", txtSonderbeitrag.Text.Replace(".", "").Replace(",", "."))
            Befehl.Parameters.AddWithValue("?val19", txtVNEmail.Text)
            Befehl.Parameters.AddWithValue("?val20", Mathematisches.deDatumZuSQLDatum(dtpEnddatum.Text))
            Befehl.Parameters.AddWithValue("?val21", txtVZusatzbeitrag.Text.Replace(".", "").Replace(",", "."))
            Befehl.Parameters.AddWithValue("?val22", txtVNVorname.Text)
            ' Anrede is stored as the combo index, so reordering the cmbVNAnrede items would
            ' change the meaning of stored values.
            Befehl.Parameters.AddWithValue("?val23", cmbVNAnrede.SelectedIndex)
            ' Every euro sign in the comment is stored as the token xxEUROxx; the free-text
            ' Zusatzspalten below get the same replacement.
            Befehl.Parameters.AddWithValue("?val24", txtVKommentar.Text.Replace("€", "xxEUROxx"))
            ' Each Zusatzspalte's Tag names its type. "Boolean" stores the checkbox state instead
            ' of the text box. "Double" only replaces commas with points, without dropping
            ' thousands points as the amounts above do. Any other tag, including "Integer", stores
            ' the text with the euro replacement.
            If txtVZusatzspalte1.Tag = "Boolean" Then
                Befehl.Parameters.AddWithValue("?val25", chkVZusatzspalte1.Checked)
            ElseIf txtVZusatzspalte1.Tag = "Double" Then
                Befehl.Parameters.AddWithValue("?val25", txtVZusatzspalte1.Text.Replace(",", "."))
            Else
                Befehl.Parameters.AddWithValue("?val25", txtVZusatzspalte1.Text.Replace("€", "xxEUROxx"))
            End If
            If txtVZusatzspalte2.Tag = "Boolean" Then
                Befehl.Parameters.AddWithValue("?val26", chkVZusatzspalte2.Checked)
            ElseIf txtVZusatzspalte2.Tag = "Double" Then
                Befehl.Parameters.AddWithValue("?val26", txtVZusatzspalte2.Text.Replace(",", "."))
            Else
                Befehl.Parameters.AddWithValue("?val26", txtVZusatzspalte2.Text.Replace("€", "xxEUROxx"))
            End If
            If txtVZusatzspalte3.Tag = "Boolean" Then
                Befehl.Parameters.AddWithValue("?val27", chkVZusatzspalte3.Checked)
            ElseIf txtVZusatzspalte3.Tag = "Double" Then
                Befehl.Parameters.AddWithValue("?val27", txtVZusatzspalte3.Text.Replace(",", "."))
            Else
                Befehl.Parameters.AddWithValue("?val27", txtVZusatzspalte3.Text.Replace("€", "xxEUROxx"))
            End If
            ' The combo lists the sparten in id order, so the statement stores the id of the row at
            ' the combo index; ids with gaps still give the chosen Sparte. The check requires a
            ' selection, so the index is at least 0.
            Befehl.Parameters.AddWithValue("?val30", cmbVSSparte.SelectedIndex)
            Befehl.Parameters.AddWithValue("?val31", chkVNNewsletter.Checked)
            ' A picker showing 01.01.4000 is not converted; Nothing is passed for
            ' sepa_unterrichtung instead of a date.
            If dtpVNSEPAUnterrichtung.Text <> "01.01.4000" Then
                Befehl.Parameters.AddWithValue("?val32", Mathematisches.deDatumZuSQLDatum(dtpVNSEPAUnterrichtung.Text))
            Else
                Befehl.Parameters.AddWithValue("?val32", Nothing)
            End If


            'SQL-Befehl senden und Verbindung trennen
            Befehl.ExecuteNonQuery()
            ' NeuUndEditieren gets the button matching the operation, btnNeu for INSERT and
            ' btnEditieren for UPDATE, and is reached only after ExecuteNonQuery succeeded, so a
            ' failed write leaves the form as it is.
            NeuUndEditieren(btnAktion, Nothing)
            conVersicherung.Close()

            ' Runs ComboHandler for the ribbon item whose Tag equals strCurrentlySelected,
            ' repeating the selection of the current view; if no item matches, nothing is
            ' reloaded.
            For Each cmbItem As RibbonItem In cmbSelect.DropDownItems
                If cmbItem.Tag = strCurrentlySelected Then
                    ComboHandler(cmbItem, Nothing)
                    Exit For
                End If
            Next

            'Gespeicherte Filterwerte wiederherstellen
            For Each txtControl As TextBox In pnlFilters.Controls
                ' Boxes are matched to saved values by Tag, not by position, so a different box
                ' order does not matter; a box without a saved value keeps its text. Setting Text
                ' raises TextChanged, which UpdateViewWithFieldsAndFilters wires to
                ' DatensätzeFiltern, so each restored value filters again.
                For Each lstFilter As Filter In lstFilters
                    If lstFilter.strFeldname = txtControl.Tag Then
                        txtControl.Text = lstFilter.strFeldwert
                        Exit For
                    End If
                Next
            Next


            ' versicherungsID is still 0 only on the INSERT path. There the command's
            ' LastInsertedId gives the id the server assigned, which is reported, logged and
            ' passed to FilterID with the filter panel. The edit path hands the known id to GoToID
            ' on dgView.
            If versicherungsID = 0 Then
                'Versichertennummer anzeigen und neueste ID ermitteln
                versicherungsID = CInt(Befehl.LastInsertedId)

                SysInfo.AddMessage("Die Versicherung wurde erfolgreich hinzugefügt. Die neue Versicherungsnummer lautet '" & versicherungsID & "'", FehlerStatus.OK, "")
                Settings.SystemLogEntry("Versicherung '" & versicherungsID & "' hinzugefügt")
                FilterID(versicherungsID, pnlFilters)
            Else
                SysInfo.AddMessage("Die Versicherung wurde erfolgreich editiert.", FehlerStatus.OK, "")
                Settings.SystemLogEntry("Versicherung '" & versicherungsID & "' editiert")
                GoToID(versicherungsID, dgView)
            End If


        Catch ex As Exception
            ' The connection is created before the Try so it can be closed here whichever step
            ' failed.
            conVersicherung.Close()
            SysInfo.AddMessage("Es ist ein Fehler in VersicherungSpeichern() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Validates the insurance form and returns True when no check failed. All checks run, so every
    ''' invalid field is marked at once, each by its own ErrorProvider kept in lstErrorProviders.
    ''' Some checks also write defaults into the form: empty PLZ, BLZ, Konto and Zusatzbeitrag
    ''' become "0", and so does Sonderbeitrag when its checkbox is off.
    ''' </summary>
    Private Function PrüfeVersicherungForm() As Boolean
        Dim blnError As Boolean = False
        ' Markers from an earlier attempt are cleared and the list emptied first; otherwise
        ' corrected fields would keep showing their error icon.
        For Each tmpErrorProvider As ErrorProvider In lstErrorProviders
            tmpErrorProvider.Clear()
        Next
        lstErrorProviders.Clear()
        If txtVerwendungszweck.Text = "" Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(txtVerwendungszweck, "Ein Verwendungszweck muss angegeben werden.") : blnError = True : End If
        If Not IsNumeric(txtGrundwert.Text) Or txtGrundwert.Text = "" Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(txtGrundwert, "Ein numerischer Grundwert muss angegeben werden.") : blnError = True : End If
        If txtVNEmail.Text <> "" And (Not txtVNEmail.Text.Contains("@") Or Not txtVNEmail.Text.Contains(".")) Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(txtVNEmail, "Die angegebene Emailadresse ist ungültig.") : blnError = True : End If
        If txtVNName.Text = "" Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(txtVNName, "Ein Name muss angegeben werden.") : blnError = True : End If
        ' Empty becomes "0" and passes, while a non-numeric value is marked; BLZ, Konto and
        ' Zusatzbeitrag follow the same pattern.
        If txtVNPLZ.Text = "" Then : txtVNPLZ.Text = CStr(0) : ElseIf Not IsNumeric(txtVNPLZ.Text) Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(txtVNPLZ, "Die Postleitzahl muss numerisch sein.") : blnError = True : End If
        If txtVNBLZ.Text = "" Then : txtVNBLZ.Text = CStr(0) : ElseIf Not IsNumeric(txtVNBLZ.Text) Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(txtVNBLZ, "Die Bankleitzahl muss numerisch sein.") : blnError = True : End If
        If txtVNKonto.Text = "" Then : txtVNKonto.Text = CStr(0) : ElseIf Not IsNumeric(txtVNKonto.Text) Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(txtVNKonto, "Die Kontonummer muss numerisch sein.") : blnError = True : End If
        If txtGebühr.Text = "" Or Not IsNumeric(txtGebühr.Text) Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(txtGebühr, "Eine numerische Gebühr muss angegeben werden.") : blnError = True : End If
        ' The member number must be numeric and at least eight characters long; "1234567" fails,
        ' "12345678" passes, and longer numbers are not rejected here.
        If Not IsNumeric(txtVMitgliedsnr.Text) Or txtVMitgliedsnr.Text.Length < 8 Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(txtVMitgliedsnr, "Eine achtstellige numerische Mitgliedsnummer muss angegeben werden.") : blnError = True : End If
        ' With the checkbox set, an empty or non-numeric Sonderbeitrag is an error. With it
        ' cleared, such a value is overwritten with "0", so a passing form has a number there.
        If txtSonderbeitrag.Text = "" Or Not IsNumeric(txtSonderbeitrag.Text) Then
            If chkSonderbeitrag.Checked = True Then
                Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider)
                tmpErrorProvider.SetError(txtSonderbeitrag, "Ein numerischer Sonderbeitrag muss angegeben werden, wenn das Häkchen Sonderbeitrag gewählt ist.")
                blnError = True
            Else
                txtSonderbeitrag.Text = CStr(0)
            End If
        End If
        If txtVZusatzbeitrag.Text = "" Then : txtVZusatzbeitrag.Text = CStr(0) : ElseIf Not IsNumeric(txtVZusatzbeitrag.Text) Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(txtVZusatzbeitrag, "Ein numerischer Zusatzbeitrag muss angegeben werden.") : blnError = True : End If
        ' Zusatzspalten tagged "Integer" or "Double" must be numeric; "Boolean" and any other tag
        ' are not checked here.
        If (txtVZusatzspalte1.Tag = "Integer" Or txtVZusatzspalte1.Tag = "Double") AndAlso Not IsNumeric(txtVZusatzspalte1.Text) Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(txtVZusatzspalte1, "Der Wert muss numerisch sein.") : blnError = True : End If
        If (txtVZusatzspalte2.Tag = "Integer" Or txtVZusatzspalte2.Tag = "Double") AndAlso Not IsNumeric(txtVZusatzspalte2.Text) Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(txtVZusatzspalte2, "Der Wert muss numerisch sein.") : blnError = True : End If
        If (txtVZusatzspalte3.Tag = "Integer" Or txtVZusatzspalte3.Tag = "Double") AndAlso Not IsNumeric(txtVZusatzspalte3.Text) Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(txtVZusatzspalte3, "Der Wert muss numerisch sein.") : blnError = True : End If
        ' SelectedIndex -1 means no Sparte is chosen.
        If cmbVSSparte.SelectedIndex < 0 Then : Dim tmpErrorProvider As New ErrorProvider : tmpErrorProvider.Icon = My.Resources.Alert043 : lstErrorProviders.Add(tmpErrorProvider) : tmpErrorProvider.SetError(cmbVSSparte, "Eine gültige Sparte muss ausgewählt werden.") : blnError = True : End If
        Return Not blnError
    End Function

#End Region

#Region "Filtern"

    ''' <summary>
    ''' Applies the stored column layout to dgView, sizes both grids to their content, then rebuilds
    ''' the filter strip with one text box per dgView column and places it via RedrawFilterboxes. A
    ''' saved layout that does not fit the current columns falls back column by column to the
    ''' default, and one warning is shown at the end.
    ''' </summary>
    Private Sub UpdateViewWithFieldsAndFilters()
        Try

            ' Placeholders of two entries; any column index that LoadTableSettings leaves without
            ' an entry fails in the loop below and takes the default.
            Dim blnColumnVisible() As Boolean = New Boolean(1) {}
            Dim intColumnIndex() As Integer = New Integer(1) {}
            Dim fieldSort As String = ""
            Dim asSort As String = ""
            Call Settings.LoadTableSettings(0, blnColumnVisible, intColumnIndex, asSort, fieldSort, False) 'In blnColumnVisible, intColumnIndex nun die Tabelleneinstellungen laden

            Dim blnErrorLoading As Boolean = False 'ColumnHeaders neu anordnen und Sichtbarkeit einstellen
            Me.blnDIChange = False
            ' blnDIChange stays False while display indexes are changed here and until the filter
            ' boxes are placed, and is set True again just before the grid is colored.
            For iCount1 As Integer = 0 To dgView.Columns.Count - 1
                Try
                    dgView.Columns(iCount1).Visible = blnColumnVisible(iCount1) : dgView.Columns(iCount1).DisplayIndex = intColumnIndex(iCount1)
                Catch
                    ' Any failure for a column, such as a missing array entry or an invalid
                    ' DisplayIndex, shows that column at its own index and flags the layout for
                    ' the warning below.
                    dgView.Columns(iCount1).Visible = True : dgView.Columns(iCount1).DisplayIndex = iCount1 : blnErrorLoading = True
                End Try
            Next

            ' Widths are sized once to all cell contents, then the mode is set to None so they are
            ' not auto-sized again afterwards.
            dgView.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            dgView.AutoResizeColumnHeadersHeight()
            dgView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

            dgBuchungen.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            If dgBuchungen.ColumnCount > 0 Then dgBuchungen.AutoResizeColumnHeadersHeight() ' Mono: ohne Spalten wäre die Kopfhöhe 0 und löst eine Ausnahme aus
            dgBuchungen.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

            'pnlFilter mit Filterboxen füllen
            pnlFilters.Controls.Clear()
            Dim intLastColumn As Integer = -1
            Dim tmpTextBox As TextBox = Nothing
            Dim i As Integer = 0
            ' One box is added per pass until the panel holds as many boxes as dgView has columns;
            ' with no columns the loop does not run. Boxes follow column index order, not display
            ' order.
            While pnlFilters.Controls.Count <> dgView.ColumnCount
                tmpTextBox = New TextBox
                ' The starting Left lies past the grid's right edge; RedrawFilterboxes then moves
                ' each box under its column.
                tmpTextBox.Left = dgView.Width + i
                tmpTextBox.Top = 1
                tmpTextBox.Width = dgView.Columns(i).Width
                ' The column name in Tag is the key for positioning, visibility and restoring
                ' saved filter texts.
                tmpTextBox.Tag = dgView.Columns(i).Name
                AddHandler tmpTextBox.TextChanged, AddressOf DatensätzeFiltern
                pnlFilters.Controls.Add(tmpTextBox)
                i += 1
            End While
            ' Runs after every box exists, since the redraw only moves boxes it finds by Tag.
            RedrawFilterboxes()
            blnDIChange = True
            EinfärbenDGVIEW(Nothing, Nothing)
            If blnErrorLoading = True Then SysInfo.AddMessage("Die gespeicherte Tabellenansicht war teilweise fehlerhaft. Bitte deselektieren Sie eventuell überflüssige Spalten erneut", FehlerStatus.Warnung, "")
            ' The total count is read from dgView.Tag, the filtered count from the rows the grid
            ' currently holds.
            lblDatensätze.Text = "Datensätze insgesamt: " & dgView.Tag
            lblDatensätze2.Text = "Datensätze gefiltert: " & dgView.RowCount
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in UpdateViewWithFieldsAndFilters() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Lines each filter box up under its column and refreshes visibility, also on every scroll of
    ''' dgView. It hit-tests every pixel across the grid at y = 3 in the header and acts once at the
    ''' first pixel of each column. With columns 120 px wide starting at x = 0, it acts at x = 0,
    ''' 120, 240 and so on.
    ''' </summary>
    Private Sub RedrawFilterboxes() Handles dgView.Scroll
        Try
            Dim intLastColumn As Integer = -1
            For i As Integer = 0 To dgView.Width Step 1
                Dim hti As DataGridView.HitTestInfo = dgView.HitTest(i, 3)
                ' True on the first pixel of a column different from the previous one; pixels
                ' outside any column (ColumnIndex -1) are skipped.
                If (intLastColumn = -1 Or Not intLastColumn = hti.ColumnIndex) And Not hti.ColumnIndex = -1 Then
                    Dim strCurrentColumn As String = dgView.Columns(hti.ColumnIndex).Name
                    For Each txtFilter As TextBox In pnlFilters.Controls
                        Dim blnFoundColumn As Boolean = False
                        ' The inner loop stops at the box whose Tag names this column. Boxes
                        ' visited before it get their visibility refreshed too, and boxes after it
                        ' are untouched in this step. Boxes of columns not hit during the sweep
                        ' keep their previous Left and Width.
                        If txtFilter.Tag = strCurrentColumn Then
                            ' ColumnX is the column's left edge in grid coordinates, and the box
                            ' takes that value as its Left in pnlFilters.
                            txtFilter.Left = hti.ColumnX
                            txtFilter.Width = dgView.Columns(hti.ColumnIndex).Width
                            blnFoundColumn = True
                        End If
                        ' Errors here are swallowed so one box whose Tag names no column cannot
                        ' stop the sweep; such a box keeps its visibility.
                        Try
                            txtFilter.Visible = SpalteGezeigt(dgView, txtFilter.Tag) ' Mono: statt Displayed
                        Catch
                        End Try
                        If blnFoundColumn = True Then Exit For
                    Next
                    intLastColumn = hti.ColumnIndex
                End If
            Next
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in RedrawFilterboxes() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Whether the named column is on screen, so that its filter box is shown. All four filter strips
    ''' decide with it.
    ''' Mono: Displayed is False until the grid has been painted and stays True for a scrolled-out
    ''' column, so the display rectangle decides.
    ''' </summary>
    Private Function SpalteGezeigt(dg As DataGridView, strSpalte As String) As Boolean
        ' With cutOverflow True the rectangle covers only the visible part, so a column scrolled
        ' fully out of view has width 0, and one starting at or past the grid's right edge also
        ' counts as hidden. An unknown column name makes dg.Columns return Nothing and the call
        ' throw, which the caller in RedrawFilterboxes ignores.
        Dim rect As Rectangle = dg.GetColumnDisplayRectangle(dg.Columns(strSpalte).Index, True)
        Return rect.Width > 0 AndAlso rect.X < dg.Width
    End Function


#End Region


End Class
