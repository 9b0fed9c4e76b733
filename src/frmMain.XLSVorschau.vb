' This code runs the Excel import tab of the main form, in three steps. Loading reads a sheet into
' a preview grid, then fills each field-mapping combo box with fixed defaults, values from the
' MySQL database and one "Tabellenspalte" entry per sheet column. Choosing an import type shows
' one of three group boxes. Checking passes the file path and the member mappings to
' MSExcel.TabellePrüfenMitglieder; it either offers to save an error list or enables the member
' import button. The combo boxes and the three start buttons are shared state: loading must come
' before checking, and any mapping change sends the user back to checking.
#Region "Imports"

Imports System.IO
Imports MySql.Data.MySqlClient


#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Tabs"

#Region "XLS Import"

#Region "Vorschau laden"

    ''' <summary>
    ''' Lädt alle Inhalte dieser Excel-Tabelle in eine Vorschautabelle und
    ''' befüllt alle Comboboxen mit den Spaltenüberschriften
    ''' </summary>
    ''' <param name="sender">Objekt des Auslösers</param>
    Private Sub XLSVorschauLaden(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnXLSladen.Click
        ' An empty path skips the whole load, so nothing is cleared or filled and no message is
        ' shown.
        If Not (txtXLSPfad.Text = "") Then

            ' On success, the matching EndLoading call with status OK comes at the end of the Try
            ' block below.
            StartLoading("Laden...")

            ' MSExcel.TabelleImportieren fills bsXLSImport from the file, and the grid shows the
            ' data through that BindingSource.
            MSExcel.TabelleImportieren(bsXLSImport, Me.txtXLSPfad.Text)
            ' Mono: das Raster legt seine Spalten nicht neu an, wenn die schon gebundene BindingSource eine neue Tabelle bekommt.
            Me.dgXLSvorschau.DataSource = Nothing
            ' The grid must be bound before the column loop further down, because the
            ' "Tabellenspalte" entries are built from the grid's column headers, not from the
            ' sheet itself.
            Me.dgXLSvorschau.DataSource = Me.bsXLSImport

            'Sortieren verhindern
            For Each col In Me.dgXLSvorschau.Columns
                ' Turning off sorting on every column keeps the preview rows in the order they
                ' were loaded.
                col.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            Me.dgXLSvorschau.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            ' Columns and rows are sized to their content once, after binding, so the preview
            ' shows full cell values.
            Me.dgXLSvorschau.AutoResizeColumns()
            Me.dgXLSvorschau.AutoResizeRows()

            ' Each control in the member group whose name starts with "cmb" is cast to ComboBox,
            ' so such a control of another type would throw here. Matching uses Contains, so one
            ' substring covers several combos: "Ansprechpartner" also matches names that go on
            ' with "Vorname" or "Anrede", and "Konto" matches a name ending in "Kontoinhaber".
            ' Matched combos get "<nicht importieren>" as their first item, which later becomes
            ' their default.
            For Each ctrl As Control In Me.gbImportMitglieder.Controls
                If ctrl.Name.StartsWith("cmb") Then
                    DirectCast(ctrl, ComboBox).Items.Clear()
                    If ctrl.Name.Contains("Straße") Or ctrl.Name.Contains("PLZ") Or ctrl.Name.Contains("Ort") Or ctrl.Name.Contains("Telefon") _
                        Or ctrl.Name.Contains("Telefax") Or ctrl.Name.Contains("Email") Or ctrl.Name.Contains("Ansprechpartner") Or ctrl.Name.Contains("Eintrittsdatum") _
                         Or ctrl.Name.Contains("Austrittsdatum") Or ctrl.Name.Contains("Bank") Or ctrl.Name.Contains("Konto") Or ctrl.Name.Contains("BLZ") _
                          Or ctrl.Name.Contains("AlteNr") Or ctrl.Name.Contains("Bundesland") Or ctrl.Name.Contains("Anrede") Or ctrl.Name.Contains("Vorname") Or ctrl.Name.Contains("Kommentar") Then

                        DirectCast(ctrl, ComboBox).Items.Add("<nicht importieren>")
                    End If
                End If
            Next
            ' The insurance group follows the same clear-then-placeholder rule with its own
            ' substring list. For example, "VNKonto" also matches cmbXLSImportVNKontoinhaber.
            For Each ctrl As Control In Me.gbImportVersicherungen.Controls
                If ctrl.Name.StartsWith("cmb") Then
                    DirectCast(ctrl, ComboBox).Items.Clear()
                    If ctrl.Name.Contains("VNStraße") Or ctrl.Name.Contains("VNPLZ") Or ctrl.Name.Contains("VNOrt") Or ctrl.Name.Contains("VNTelefon") _
                      Or ctrl.Name.Contains("VNEmail") Or ctrl.Name.Contains("Vorname") Or ctrl.Name.Contains("Abschlussdatum") Or ctrl.Name.Contains("Enddatum") _
                       Or ctrl.Name.Contains("Anrede") Or ctrl.Name.Contains("VNBank") Or ctrl.Name.Contains("VNKonto") Or ctrl.Name.Contains("VNBLZ") Or ctrl.Name.Contains("VKommentar") Then

                        DirectCast(ctrl, ComboBox).Items.Add("<nicht importieren>")
                    End If
                End If
            Next
            ' Email-group combos are only cleared, so their index 0 is whatever item is added to
            ' them first further down.
            For Each ctrl As Control In Me.gbImportEmail.Controls
                If ctrl.Name.StartsWith("cmb") Then
                    DirectCast(ctrl, ComboBox).Items.Clear()
                End If
            Next

            'Standardeinstellungen treffen
            chkXLSImportAlteNr.Checked = False
            ' Both number lists are emptied here and refilled from the verbandsmitglieder table
            ' inside the Try block.
            lstMitgliedsnummern.Items.Clear()
            lstMitgliedsnummernAlt.Items.Clear()
            ' "<heute>" is appended, so a date combo that already has the placeholder keeps it at
            ' index 0. For example, the Eintrittsdatum items become "<nicht importieren>",
            ' "<heute>" and then one entry per sheet column.
            cmbXLSImportEintrittsdatum.Items.Add("<heute>")
            cmbXLSImportAustrittsdatum.Items.Add("<heute>")
            cmbXLSImportAbschlussdatum.Items.Add("<heute>")
            cmbXLSImportEnddatum.Items.Add("<heute>")

            'Bundesländer hinzufügen
            cmbXLSImportBundesland.Items.Add("Nordrhein-Westfalen")
            cmbXLSImportBundesland.Items.Add("Baden-Württemberg")
            cmbXLSImportBundesland.Items.Add("Bayern")
            cmbXLSImportBundesland.Items.Add("Berlin")
            cmbXLSImportBundesland.Items.Add("Brandenburg")
            cmbXLSImportBundesland.Items.Add("Bremen")
            cmbXLSImportBundesland.Items.Add("Hamburg")
            cmbXLSImportBundesland.Items.Add("Hessen")
            cmbXLSImportBundesland.Items.Add("Mecklenburg-Vorpommern")
            cmbXLSImportBundesland.Items.Add("Niedersachsen")
            cmbXLSImportBundesland.Items.Add("Rheinland-Pfalz")
            cmbXLSImportBundesland.Items.Add("Saarland")
            cmbXLSImportBundesland.Items.Add("Sachsen")
            cmbXLSImportBundesland.Items.Add("Sachsen-Anhalt")
            cmbXLSImportBundesland.Items.Add("Schleswig-Holstein")
            cmbXLSImportBundesland.Items.Add("Thüringen")
            ' Both state combos get the same sixteen state names. Any combo filled here is cleared
            ' only by the group-box loops above, so a combo outside those three groups would
            ' collect duplicate entries on each new load.
            cmbXLSImportMBundesland.Items.Add("Nordrhein-Westfalen")
            cmbXLSImportMBundesland.Items.Add("Baden-Württemberg")
            cmbXLSImportMBundesland.Items.Add("Bayern")
            cmbXLSImportMBundesland.Items.Add("Berlin")
            cmbXLSImportMBundesland.Items.Add("Brandenburg")
            cmbXLSImportMBundesland.Items.Add("Bremen")
            cmbXLSImportMBundesland.Items.Add("Hamburg")
            cmbXLSImportMBundesland.Items.Add("Hessen")
            cmbXLSImportMBundesland.Items.Add("Mecklenburg-Vorpommern")
            cmbXLSImportMBundesland.Items.Add("Niedersachsen")
            cmbXLSImportMBundesland.Items.Add("Rheinland-Pfalz")
            cmbXLSImportMBundesland.Items.Add("Saarland")
            cmbXLSImportMBundesland.Items.Add("Sachsen")
            cmbXLSImportMBundesland.Items.Add("Sachsen-Anhalt")
            cmbXLSImportMBundesland.Items.Add("Schleswig-Holstein")
            cmbXLSImportMBundesland.Items.Add("Thüringen")

            'Anreden hinzufügen
            For Each anrede In Globales.sAnreden
                ' Empty salutations in Globales.sAnreden are skipped; every other one goes into
                ' both salutation combos.
                If Not anrede = "" Then
                    cmbXLSImportVersicherungsnehmerAnrede.Items.Add(anrede)
                    cmbXLSImportAnsprechpartnerAnrede.Items.Add(anrede)
                End If
            Next

            'Verbände, Sparten, Versicherungen hinzufügen
            Dim Verbindung As MySqlConnection, Befehl As MySqlCommand, Leser As MySqlDataReader
            ' The connection string is built from the Globales settings, with protocol compression
            ' turned on.
            Verbindung = New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";Compress=true") 'sqlverbindung
            ' Everything from here to the end of the load runs inside this Try. Any exception
            ' therefore skips the rest of the default setup and the EndLoading call, and goes to
            ' the Catch block.
            Try
                Verbindung.Open()
                ' One command object is reused by swapping its CommandText. Each reader is closed
                ' before the next ExecuteReader, because a MySQL connection allows only one open
                ' reader at a time.
                Befehl = New MySqlCommand("SELECT name FROM verbaende", Verbindung)
                'Verbände hinzufügen
                Leser = Befehl.ExecuteReader
                While Leser.Read
                    cmbXLSImportVerband.Items.Add(Leser.Item("name"))
                End While
                Leser.Close()
                ' Fees are made distinct after casting to decimal(10,2) and sorted upward.
                ' Appending "€" formats each decimal with the current culture: under a German
                ' culture a stored 12.5 shows as "12,50€". If the table holds a zero fee, "0,00€"
                ' appears twice, because a fixed "0,00€" is added first.
                Befehl.CommandText = "SELECT DISTINCT CAST(jahresbeitrag AS decimal(10,2)) AS jahresbeitrag FROM verbaende ORDER BY jahresbeitrag ASC"
                Leser = Befehl.ExecuteReader
                ' The extra-fee combo gets only the fixed zero value and no values from the
                ' database.
                cmbXLSImportZusatzbeitrag.Items.Add("0,00€")
                cmbXLSImportBeitrag.Items.Add("0,00€")
                While Leser.Read
                    cmbXLSImportBeitrag.Items.Add(Leser.Item("jahresbeitrag") & "€")
                End While
                Leser.Close()
                'Sparten hinzufügen
                Befehl.CommandText = "SELECT bezeichnung FROM sparten ORDER BY bezeichnung ASC"
                Leser = Befehl.ExecuteReader
                While Leser.Read
                    cmbXLSImportSparte.Items.Add(Leser.Item("bezeichnung"))
                    cmbXLSImportMSparte.Items.Add(Leser.Item("bezeichnung"))
                End While
                Leser.Close()
                Befehl.CommandText = "SELECT name FROM versicherungen ORDER BY name ASC"
                'Versicherungen hinzufügen
                Leser = Befehl.ExecuteReader
                While Leser.Read
                    cmbXLSImportVersicherungstyp.Items.Add(Leser.Item("name"))
                End While
                Leser.Close()
                ' Management fees follow the same pattern: the fee combo gets "0,00€" plus the
                ' database values, while the insurance extra-fee combo gets only "0,00€".
                Befehl.CommandText = "SELECT DISTINCT CAST(verwaltungsgebuehr AS decimal(10,2)) AS verwaltungsgebuehr FROM versicherungen ORDER BY name ASC"
                Leser = Befehl.ExecuteReader
                cmbXLSImportVZusatzbeitrag.Items.Add("0,00€")
                cmbXLSImportVerwaltungsgebühr.Items.Add("0,00€")
                While Leser.Read
                    cmbXLSImportVerwaltungsgebühr.Items.Add(Leser.Item("verwaltungsgebuehr") & "€")
                End While
                Leser.Close()
                'alle Mitgliedsnummern abfragen
                Befehl.CommandText = "SELECT id, old_id FROM verbandsmitglieder"
                Leser = Befehl.ExecuteReader
                While Leser.Read
                    lstMitgliedsnummern.Items.Add(Leser.Item("id"))
                    If Not CStr(Leser.Item("old_id")) = "0" Then
                        lstMitgliedsnummernAlt.Items.Add(Leser.Item("old_id"))
                    End If
                End While
                Leser.Close()

                ' The connection is closed once all queries are done; nothing after this point
                ' reads from the database.
                Verbindung.Close()

                'Standardeinstellungen treffen
                cmbXLSImportVBeitrag.Items.Add("<automatisch>")

                'Vorauswahlen abhängig vom Typ hinzufügen:
                'Boolean: Ja/Nein
                'Double: Abfrage nach Spalte mit € in 0,00€ Format
                'Integer: Abfrage nach Spalte mit 0 Vorauswahl

                'Mitglieder
                'Aktiv
                cmbXLSImportAktiv.Items.Add("Ja")
                ' "Ja" is added first, so after the default selection below, active is preset to
                ' Ja.
                cmbXLSImportAktiv.Items.Add("Nein")
                'Verbandsmitglieder
                'Aktiv
                cmbXLSImportVAktiv.Items.Add("Ja")
                cmbXLSImportVAktiv.Items.Add("Nein")
                'Sonderbeitrag
                cmbXLSImportSonderbeitrag.Items.Add("Ja")
                ' The special-fee combo follows the same Ja/Nein order, so Ja is its default.
                cmbXLSImportSonderbeitrag.Items.Add("Nein")
                'Zusatzspalte 1-3 Mitglieder
                If lblXLSImportZusatzspalte1.Tag = "Boolean" Then
                    ' The label's Tag names the type of the extra column, and the first item added
                    ' becomes the default. Boolean gives Ja/Nein with Ja preselected, Double gives
                    ' "0,00€", Integer gives "0". Any other Tag, including Nothing, gives the
                    ' placeholder.
                    cmbXLSImportZusatzspalte1.Items.Add("Ja")
                    cmbXLSImportZusatzspalte1.Items.Add("Nein")
                ElseIf lblXLSImportZusatzspalte1.Tag = "Double" Then
                    cmbXLSImportZusatzspalte1.Items.Add("0,00€")
                ElseIf lblXLSImportZusatzspalte1.Tag = "Integer" Then
                    cmbXLSImportZusatzspalte1.Items.Add("0")
                Else
                    cmbXLSImportZusatzspalte1.Items.Add("<nicht importieren>")
                End If
                If lblXLSImportZusatzspalte2.Tag = "Boolean" Then
                    cmbXLSImportZusatzspalte2.Items.Add("Ja")
                    cmbXLSImportZusatzspalte2.Items.Add("Nein")
                ElseIf lblXLSImportZusatzspalte2.Tag = "Double" Then
                    cmbXLSImportZusatzspalte2.Items.Add("0,00€")
                ElseIf lblXLSImportZusatzspalte2.Tag = "Integer" Then
                    cmbXLSImportZusatzspalte2.Items.Add("0")
                Else
                    cmbXLSImportZusatzspalte2.Items.Add("<nicht importieren>")
                End If
                If lblXLSImportZusatzspalte3.Tag = "Boolean" Then
                    cmbXLSImportZusatzspalte3.Items.Add("Ja")
                    cmbXLSImportZusatzspalte3.Items.Add("Nein")
                ElseIf lblXLSImportZusatzspalte3.Tag = "Double" Then
                    cmbXLSImportZusatzspalte3.Items.Add("0,00€")
                ElseIf lblXLSImportZusatzspalte3.Tag = "Integer" Then
                    cmbXLSImportZusatzspalte3.Items.Add("0")
                Else
                    cmbXLSImportZusatzspalte3.Items.Add("<nicht importieren>")
                End If
                'Zusatzspalte 1-3 Verbandsmitglieder
                If lblXLSImportVZusatzspalte1.Tag = "Boolean" Then
                    ' The three association-member extra columns follow the same type scheme, read
                    ' from the VZusatzspalte labels.
                    cmbXLSImportVZusatzspalte1.Items.Add("Ja")
                    cmbXLSImportVZusatzspalte1.Items.Add("Nein")
                ElseIf lblXLSImportVZusatzspalte1.Tag = "Double" Then
                    cmbXLSImportVZusatzspalte1.Items.Add("0,00€")
                ElseIf lblXLSImportVZusatzspalte1.Tag = "Integer" Then
                    cmbXLSImportVZusatzspalte1.Items.Add("0")
                Else
                    cmbXLSImportVZusatzspalte1.Items.Add("<nicht importieren>")
                End If
                If lblXLSImportVZusatzspalte2.Tag = "Boolean" Then
                    cmbXLSImportVZusatzspalte2.Items.Add("Ja")
                    cmbXLSImportVZusatzspalte2.Items.Add("Nein")
                ElseIf lblXLSImportVZusatzspalte2.Tag = "Double" Then
                    cmbXLSImportVZusatzspalte2.Items.Add("0,00€")
                ElseIf lblXLSImportVZusatzspalte2.Tag = "Integer" Then
                    cmbXLSImportVZusatzspalte2.Items.Add("0")
                Else
                    cmbXLSImportVZusatzspalte2.Items.Add("<nicht importieren>")
                End If
                If lblXLSImportVZusatzspalte3.Tag = "Boolean" Then
                    cmbXLSImportVZusatzspalte3.Items.Add("Ja")
                    cmbXLSImportVZusatzspalte3.Items.Add("Nein")
                ElseIf lblXLSImportVZusatzspalte3.Tag = "Double" Then
                    cmbXLSImportVZusatzspalte3.Items.Add("0,00€")
                ElseIf lblXLSImportVZusatzspalte3.Tag = "Integer" Then
                    cmbXLSImportVZusatzspalte3.Items.Add("0")
                Else
                    cmbXLSImportVZusatzspalte3.Items.Add("<nicht importieren>")
                End If
                'Spaltennamen der Tabelle zur Vorauswahl hinzufügen
                For Each col As DataGridViewColumn In Me.dgXLSvorschau.Columns
                    ' One entry per preview column is added to each mapping combo, prefixed with
                    ' "Tabellenspalte ", so a header "PLZ" becomes "Tabellenspalte PLZ". These
                    ' entries come after all fixed and database items. A combo with no earlier
                    ' items, such as cmbXLSImportName, therefore defaults to the first sheet
                    ' column.
                    cmbXLSImportName.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportSparte.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportBundesland.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportStraße.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportPLZ.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportOrt.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportTelefon.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportTelefax.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportEmail.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportAnsprechpartner.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportAnsprechpartnerVorname.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportAnsprechpartnerAnrede.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportEintrittsdatum.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportAustrittsdatum.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportBank.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportKonto.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportKontoinhaber.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportBLZ.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVerband.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportBeitrag.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportZusatzbeitrag.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportAktiv.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportAlteNr.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVerwendungszweck.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportGrundwert.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportSonderbeitrag.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVBeitrag.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVZusatzbeitrag.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVerwaltungsgebühr.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVersicherungsnehmer.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVersicherungsnehmerVorname.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVersicherungsnehmerAnrede.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVNStraße.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVNPLZ.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVNOrt.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVNTelefon.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVNEmail.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVNBLZ.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVNBank.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVNKonto.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVNKontoinhaber.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportAbschlussdatum.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportEnddatum.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportMitgliedsnummer.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVAktiv.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVersicherungstyp.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportMAdresse.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportMBundesland.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportMSparte.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportKommentar.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportZusatzspalte1.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportZusatzspalte2.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportZusatzspalte3.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVKommentar.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVZusatzspalte1.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVZusatzspalte2.Items.Add("Tabellenspalte " & col.HeaderText)
                    cmbXLSImportVZusatzspalte3.Items.Add("Tabellenspalte " & col.HeaderText)
                Next
                'Vorauswahl treffen
                For Each cmb As Control In Me.gbImportMitglieder.Controls
                    ' Index 0 becomes the default for each combo in the group. A combo that is
                    ' still empty at this point (for example, a sheet without columns) makes this
                    ' assignment throw, which lands in the Catch block. Setting the index also
                    ' fires the change handlers, including XLSAuswahlÄnderungMitglieder.
                    If cmb.Name.StartsWith("cmb") Then
                        DirectCast(cmb, ComboBox).SelectedIndex = 0
                    End If
                Next
                For Each cmb As Control In Me.gbImportVersicherungen.Controls
                    If cmb.Name.StartsWith("cmb") Then
                        DirectCast(cmb, ComboBox).SelectedIndex = 0
                    End If
                Next
                For Each cmb As Control In Me.gbImportEmail.Controls
                    If cmb.Name.StartsWith("cmb") Then
                        DirectCast(cmb, ComboBox).SelectedIndex = 0
                    End If
                Next
                ' All three start buttons start disabled after a load. Only the member check in
                ' this code turns its button back on.
                Me.btnStartImportMitglieder.Enabled = False
                Me.btnStartImportVersicherungen.Enabled = False
                Me.btnStartImportEmail.Enabled = False
                ' Reaching this call means every query and every default selection succeeded.
                EndLoading(Globales.FehlerStatus.OK)
            Catch ex As Exception
                Verbindung.Close()
                ' The error is logged with its message and stack trace at Bug level. Combos filled
                ' before the failure keep their partial contents.
                SysInfo.AddMessage("Es ist ein Fehler in XLSVorschauLaden() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
            End Try
        End If
    End Sub

#End Region
#Region "XLS Import Type"

    ''' <summary>
    ''' Verändert die Optionen im Menü je nach Importart
    ''' </summary>
    ''' <param name="sender">Objekt des Auslösers</param>
    Private Sub ChangeImportType(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImportType.SelectedIndexChanged
        ' Matching is by exact item text; an item other than these three leaves the visibility of
        ' the group boxes unchanged.
        If cmbImportType.SelectedItem.ToString = "Mitgliederimport" Then
            gbImportMitglieder.Visible = True
            gbImportVersicherungen.Visible = False
            gbImportEmail.Visible = False
        ElseIf cmbImportType.SelectedItem.ToString = "Beitragsgruppenimport" Then
            gbImportMitglieder.Visible = False
            gbImportVersicherungen.Visible = True
            gbImportEmail.Visible = False
        ElseIf cmbImportType.SelectedItem.ToString = "Emailimport" Then
            gbImportMitglieder.Visible = False
            gbImportVersicherungen.Visible = False
            gbImportEmail.Visible = True
        End If
    End Sub

#End Region
#Region "xlsImportierenMitglieder"

    ''' <summary>
    ''' Gibt alle Fehler in dieser Tabelle aus und speichert diese bei Wunsch
    ''' </summary>
    ''' <param name="sender">Objekt des Auslösers</param>
    Private Sub XLSTabellePrüfenMitglieder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTabellePrüfenMitglieder.Click
        ' The check reads the file again from txtXLSPfad rather than using the preview grid. It
        ' also receives the member group's controls, which hold the chosen mappings, and the IBAN
        ' checkbox state.
        StartLoading("Prüfen...")

        'Tabelle prüfen
        Dim FehlerListe As List(Of MSExcel.FehlerReport) = MSExcel.TabellePrüfenMitglieder(Me.txtXLSPfad.Text, Me.gbImportMitglieder.Controls, chkXLSImportMitgliederIBAN.Checked)

        ' The loading state ends before any message box opens, so the dialogs below are not shown
        ' while loading is still on screen.
        EndLoading(Globales.FehlerStatus.Laden)

        'Anzeigen
        If FehlerListe.Count > 0 Then
            'Warnung senden
            If MsgBox("Die angegebene Tabelle enthält " & CStr(FehlerListe.Count) & " Fehler. Diese müssen korrigiert werden, bevor der Import durchgeführt werden kann." & vbNewLine & _
                   "NOAH würde nun gern eine Textdatei speichern, in der die Liste der Fehler enthalten ist." & vbNewLine & _
                   "Möchten Sie dies nun tun?", MsgBoxStyle.YesNo, "Tabellenprüfung") = MsgBoxResult.Yes Then
                ' The error file is offered only after a Yes. In every branch that finds errors,
                ' the member import button stays disabled.
                Dim dialog As New SaveFileDialog
                dialog.Filter = "Textdateien (*.txt)|*.txt"
                dialog.FileName = "fehlerliste.txt"
                If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The chosen file is written as a header with path and time, an empty line,
                    ' one line per error naming its cell and description, and a closing empty
                    ' line.
                    Dim writer As New StreamWriter(dialog.FileName)
                    writer.WriteLine("Fehlerliste fuer '" & txtXLSPfad.Text & "' vom " & Now.ToString)
                    writer.WriteLine()
                    'schreiben
                    For Each fehler In FehlerListe
                        writer.WriteLine("Fehler in Zelle '" & fehler.Zelle & "': " & fehler.Fehlerbeschreibung)
                    Next
                    writer.WriteLine()
                    ' The writer is closed only after all error lines have been written.
                    writer.Close()
                End If
            End If
        Else
            ' A check that finds no errors is the only path in this code that enables the member
            ' import button.
            MsgBox("Die angegebene Tabelle enthält keine Fehler und kann nun importiert werden.", MsgBoxStyle.OkOnly, "Tabellenprüfung")
            btnStartImportMitglieder.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Gibt Hinweis, dass die Tabelle erneut geprüft werden muss
    ''' </summary>
    ''' <param name="sender">Objekt des Auslösers</param>
    Private Sub XLSAuswahlÄnderungMitglieder(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLineOffset.TextChanged, cmbXLSImportName.SelectedIndexChanged _
    , cmbXLSImportBundesland.SelectedIndexChanged, cmbXLSImportSparte.SelectedIndexChanged, cmbXLSImportOrt.SelectedIndexChanged, cmbXLSImportPLZ.SelectedIndexChanged _
    , cmbXLSImportStraße.SelectedIndexChanged, cmbXLSImportAnsprechpartner.SelectedIndexChanged, cmbXLSImportEmail.SelectedIndexChanged, cmbXLSImportTelefax.SelectedIndexChanged _
    , cmbXLSImportTelefon.SelectedIndexChanged, cmbXLSImportAustrittsdatum.SelectedIndexChanged, cmbXLSImportEintrittsdatum.SelectedIndexChanged, cmbXLSImportKonto.SelectedIndexChanged _
    , cmbXLSImportBank.SelectedIndexChanged, cmbXLSImportBLZ.SelectedIndexChanged, cmbXLSImportKontoinhaber.SelectedIndexChanged, cmbXLSImportVerband.SelectedIndexChanged _
    , cmbXLSImportAktiv.SelectedIndexChanged, cmbXLSImportBeitrag.SelectedIndexChanged, cmbXLSImportAlteNr.SelectedIndexChanged, chkXLSImportMitgliederIBAN.CheckedChanged
        ' Changing the line offset, any handled member mapping or the IBAN option disables the
        ' import, so a new check must pass first. This also happens while loading, when the
        ' default selections are set.
        Me.btnStartImportMitglieder.Enabled = False
    End Sub

#End Region

#End Region

#End Region


End Class
