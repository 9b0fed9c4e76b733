' Opens or closes the editing panel for the record kind named by the prefix of
' Globales.strCurrentlySelected ("verband", "versicherung" or "mail"), switching the grid and
' filters to the opposite visibility. Each click first reloads the sparten names into three combo
' boxes; for the first two kinds it also reads the extra-column layout from spaltennamen to
' decide, per slot, whether a TextBox or CheckBox is shown. A click on btnNeu blanks the form for
' a new record, and any other wired button fills it from the first selected grid row. One
' connection is opened and closed around each query, and every exception is reported through
' SysInfo.AddMessage.
Imports MySql.Data.MySqlClient

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Lädt alle Daten für das Feld, was man bearbeiten will in einer Linie in die TextBoxes
    Private Sub NeuUndEditieren(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNeu.Click, btnEditieren.Click, btnEdit.Click, btnEdit2.Click, btnEdit3.Click
        ' One connection built from the Globales settings serves every query below; it is opened
        ' before each reader and closed right after it, so it is never left open between steps on
        ' the success path.
        Dim myConnection As New MySqlConnection("Database=" + Globales.sDatenbank + ";Data Source=" + Globales.sHost + ";Port=" + Globales.sPort + ";User Id=" + Globales.sUsername + ";Password=" + Globales.sPasswort + ";Compress=true")
        Try
            StartLoading("Laden...")

            ' Clears the marks shown by providers collected in lstErrorProviders, then empties the
            ' list, so errors left from an earlier edit do not appear on the freshly loaded form.
            For Each prov As ErrorProvider In lstErrorProviders
                prov.Clear()
            Next
            lstErrorProviders.Clear()

            ' The three combo boxes are refilled on every click, so clearing them first keeps
            ' repeated clicks from stacking duplicate entries.
            cmbSchulform.Items.Clear()
            cmbSchulform2.Items.Clear()
            cmbVSSparte.Items.Clear()

            ' Ordering by id gives all three combo boxes the same item order, so SelectedIndex = 0
            ' further down always picks the sparte with the lowest id.
            Dim cmd As New MySqlCommand("SELECT bezeichnung FROM sparten ORDER BY id ASC", myConnection)
            Dim reader As MySqlDataReader

            myConnection.Open()
            reader = cmd.ExecuteReader()
            While reader.Read
                cmbSchulform.Items.Add(reader("bezeichnung"))
                cmbSchulform2.Items.Add(reader("bezeichnung"))
                cmbVSSparte.Items.Add(reader("bezeichnung"))
            End While
            ' The reader must be closed before the connection is closed and reopened for the next
            ' command, because the connection cannot run a second command while a reader is still
            ' open on it.
            reader.Close()
            myConnection.Close()

            ' Only the prefix is checked; if it matches none of the three kinds, the handler just
            ' reloads the combo boxes and ends with EndLoading.
            If (Globales.strCurrentlySelected.StartsWith("verband")) Then
                ' The panel visibility is toggled, so the same button both opens and closes the
                ' panel; the grid and filter panel always take the opposite state. All the filling
                ' below also runs on a closing click.
                pnlMitgliedEditieren.Visible = Not pnlMitgliedEditieren.Visible
                dgView.Visible = Not pnlMitgliedEditieren.Visible
                pnlFilters.Visible = Not pnlMitgliedEditieren.Visible

                ' New Boolean(3) has indices 0 to 3; index 0 stays unused and indices 1 to 3 stand
                ' for the three zusatzspalte slots. A slot that the query does not return stays
                ' False and is later treated as text.
                Dim arrBoolean As Boolean() = New Boolean(3) {}

                myConnection.Open()

                ' Slots are given in the order of verbandspalte, not by its value: rows with
                ' verbandspalte 2 and 5 fill slots 1 and 2. The code handles at most three rows; a
                ' fourth would write arrBoolean(4), which is out of range, and the exception lands
                ' in the Catch block.
                cmd = New MySqlCommand("SELECT * FROM spaltennamen WHERE verbandspalte > '0' ORDER BY verbandspalte ASC", myConnection)
                reader = cmd.ExecuteReader
                Dim i As Integer = 1
                While reader.Read
                    ' Controls.Find with True searches nested containers too; First throws if no
                    ' control of that name exists.
                    pnlMitgliedEditieren.Controls.Find("lblZusatzspalte" & i, True).First.Text = reader("feld_bezeichnung")

                    'Textboxen überprüfen, ob es ein Boolean-Wert sein soll (im Programm als CheckBox dargestellt)
                    If (reader("feld_typ").ToString = "Boolean") Then
                        pnlMitgliedEditieren.Controls.Find("txtZusatzspalte" & i, True).First.Visible = False
                        pnlMitgliedEditieren.Controls.Find("chkZusatzspalte" & i, True).First.Visible = True
                        ' Remembers the slot type so the edit branch can read that cell with CBool
                        ' for a CheckBox or ToString for a TextBox.
                        arrBoolean(i) = True
                    Else
                        pnlMitgliedEditieren.Controls.Find("txtZusatzspalte" & i, True).First.Visible = True
                        pnlMitgliedEditieren.Controls.Find("chkZusatzspalte" & i, True).First.Visible = False
                        arrBoolean(i) = False
                    End If

                    ' The type string is stored on the TextBox's Tag even when the CheckBox is the
                    ' visible control for that slot.
                    pnlMitgliedEditieren.Controls.Find("txtZusatzspalte" & i, True).First.Tag = reader("feld_typ").ToString

                    i += 1
                End While
                reader.Close()
                myConnection.Close()

                ' Only btnNeu leads to the blank form; btnEditieren, btnEdit, btnEdit2 and
                ' btnEdit3 all take the Else branch and load the selected row.
                If (sender.Equals(btnNeu)) Then
                    ' The button's checked state follows the panel, so it looks pressed while the
                    ' panel is open and released after the closing click.
                    btnNeu.Checked = pnlMitgliedEditieren.Visible

                    If (pnlMitgliedEditieren.Visible) Then
                        ApplyPermissions(btnNeu, False)
                    Else
                        ' When the panel closes, the call chosen depends on whether the grid has
                        ' any rows: with zero rows btnNeu is passed along with True, otherwise
                        ' Nothing.
                        If (dgView.RowCount = 0) Then
                            ApplyPermissions(btnNeu, True)
                        Else
                            ApplyPermissions(Nothing, False)
                        End If
                    End If

                    Me.lblMitgliedEditieren.Text = "Neues Mitglied anlegen"

                    txtMitgliedsnr.Clear()
                    ' The Tag keeps the text after the last underscore of the selection key, for
                    ' example "verband_3" gives "3".
                    txtMitgliedsnr.Tag = Globales.strCurrentlySelected.Split("_").Last
                    txtName.Clear()
                    ' A new record starts with "1" here; the edit branch stores the row's aktiv
                    ' value in the same Tag as 0 or 1.
                    txtName.Tag = "1"
                    dtpEintritt.ResetText()
                    ' The string is converted to a Date by the current culture, which reads
                    ' "01.01.4000" as day.month.year; this date is the empty value for these
                    ' pickers, and the edit branch uses it as well when the row has no SEPA date.
                    dtpAustritt.Value = "01.01.4000"
                    dtpSEPAUnterrichtung.Value = "01.01.4000"
                    ' Index 0 selects the first entry; cmbSchulform holds only the sparten rows
                    ' loaded above, so an empty sparten table makes this line throw and end in the
                    ' Catch block.
                    cmbBundesland.SelectedIndex = 0
                    cmbSchulform.SelectedIndex = 0
                    txtStraße.Clear()
                    txtPLZ.Clear()
                    txtOrt.Clear()
                    txtTelefon.Clear()
                    txtFax.Clear()
                    txtEmail.Clear()
                    txtAnsprechpartner.Clear()
                    txtAnsprechpartnerVorname.Clear()
                    txtBank.Clear()
                    txtBLZ.Clear()
                    txtKontonr.Clear()
                    txtInhaber.Clear()
                    txtAlteID.Clear()
                    txtBeitrag.Clear()
                    ' The extra contribution starts as "0" instead of empty text.
                    txtZusatzbeitrag.Text = "0"
                    txtKommentar.Clear()
                    ' Both the text and the check variant of every slot are reset, whichever one
                    ' is currently visible, so nothing from an earlier record remains in the
                    ' hidden control.
                    txtZusatzspalte1.Clear()
                    txtZusatzspalte2.Clear()
                    txtZusatzspalte3.Clear()

                    chkZusatzspalte1.Checked = False
                    chkZusatzspalte2.Checked = False
                    chkZusatzspalte3.Checked = False
                    chkNewsletter.Checked = False
                Else
                    ' Every non-new button sets btnEditieren's checked state, including btnEdit,
                    ' btnEdit2 and btnEdit3.
                    btnEditieren.Checked = pnlMitgliedEditieren.Visible

                    If (pnlMitgliedEditieren.Visible) Then
                        ApplyPermissions(btnEditieren, False)
                    Else
                        ApplyPermissions(Nothing, False)
                    End If

                    ' SelectedRows(0) needs at least one selected row; with none, it throws after
                    ' the panel has already been toggled, and the Catch block reports it.
                    Me.lblMitgliedEditieren.Text = dgView.SelectedRows(0).Cells("name").Value & " editieren"

                    ' The fields are filled from the selected row even when this click closes the
                    ' panel.
                    txtMitgliedsnr.Text = dgView.SelectedRows(0).Cells("id").Value.ToString
                    txtMitgliedsnr.Tag = Globales.strCurrentlySelected.Split("_").Last
                    txtName.Text = dgView.SelectedRows(0).Cells("name").Value.ToString
                    ' CInt turns a Boolean True into -1 and Math.Abs makes it 1; a numeric 1 stays
                    ' 1, so the Tag holds 0 or 1 either way.
                    txtName.Tag = Math.Abs(CInt(dgView.SelectedRows(0).Cells("aktiv").Value))

                    dtpEintritt.Text = dgView.SelectedRows(0).Cells("eintrittsdatum").Value.ToString
                    dtpAustritt.Text = dgView.SelectedRows(0).Cells("austrittsdatum").Value.ToString
                    ' A NULL cell gives an empty string from ToString, and that case falls back to
                    ' the empty-date value.
                    If (dgView.SelectedRows(0).Cells("sepa_unterrichtung").Value.ToString.Length > 0) Then
                        dtpSEPAUnterrichtung.Text = dgView.SelectedRows(0).Cells("sepa_unterrichtung").Value.ToString
                    Else
                        dtpSEPAUnterrichtung.Text = "01.01.4000"
                    End If
                    cmbBundesland.SelectedItem = dgView.SelectedRows(0).Cells("bundesland").Value.ToString
                    cmbSchulform.SelectedItem = dgView.SelectedRows(0).Cells("sparte").Value.ToString
                    txtStraße.Text = dgView.SelectedRows(0).Cells("strasse").Value.ToString
                    txtPLZ.Text = dgView.SelectedRows(0).Cells("plz").Value.ToString
                    txtOrt.Text = dgView.SelectedRows(0).Cells("ort").Value.ToString
                    txtTelefon.Text = dgView.SelectedRows(0).Cells("telefon").Value.ToString
                    txtFax.Text = dgView.SelectedRows(0).Cells("fax").Value.ToString
                    txtEmail.Text = dgView.SelectedRows(0).Cells("email").Value.ToString
                    txtAnsprechpartner.Text = dgView.SelectedRows(0).Cells("ansprechpartner_name").Value.ToString
                    txtAnsprechpartnerVorname.Text = dgView.SelectedRows(0).Cells("ansprechpartner_vorname").Value.ToString
                    ' An empty salutation selects the "<keine>" item, so the combo box does not
                    ' keep the previous record's choice.
                    If (dgView.SelectedRows(0).Cells("anrede").Value.ToString <> "") Then
                        cmbAnrede.SelectedItem = dgView.SelectedRows(0).Cells("anrede").Value.ToString
                    Else
                        cmbAnrede.SelectedItem = "<keine>"
                    End If
                    txtBank.Text = dgView.SelectedRows(0).Cells("bank_institut").Value.ToString
                    txtBLZ.Text = dgView.SelectedRows(0).Cells("bank_blz").Value.ToString
                    txtKontonr.Text = dgView.SelectedRows(0).Cells("bank_konto").Value.ToString
                    txtInhaber.Text = dgView.SelectedRows(0).Cells("bank_inhaber").Value.ToString

                    txtAlteID.Text = dgView.SelectedRows(0).Cells("old_id").Value.ToString
                    txtBeitrag.Text = dgView.SelectedRows(0).Cells("beitrag").Value.ToString
                    txtZusatzbeitrag.Text = dgView.SelectedRows(0).Cells("zusatzbeitrag").Value.ToString
                    txtKommentar.Text = dgView.SelectedRows(0).Cells("kommentar").Value.ToString
                    ' The branch follows the type read from spaltennamen; in the Boolean case
                    ' CBool cannot convert a NULL cell, which ends in the Catch block.
                    If (arrBoolean(1)) Then
                        'Spalte als Boolean eintragen
                        chkZusatzspalte1.Checked = CBool(dgView.SelectedRows(0).Cells("zusatzspalte1").Value)
                    Else
                        'Text eintragen
                        txtZusatzspalte1.Text = dgView.SelectedRows(0).Cells("zusatzspalte1").Value.ToString
                    End If
                    If (arrBoolean(2)) Then
                        chkZusatzspalte2.Checked = CBool(dgView.SelectedRows(0).Cells("zusatzspalte2").Value)
                    Else
                        'Text eintragen
                        txtZusatzspalte2.Text = dgView.SelectedRows(0).Cells("zusatzspalte2").Value.ToString
                    End If
                    If (arrBoolean(3)) Then
                        chkZusatzspalte3.Checked = CBool(dgView.SelectedRows(0).Cells("zusatzspalte3").Value)
                    Else
                        'Text eintragen
                        txtZusatzspalte3.Text = dgView.SelectedRows(0).Cells("zusatzspalte3").Value.ToString
                    End If

                    ' CBool needs a value here as well; a NULL email_aktiv throws and goes to the
                    ' Catch block.
                    chkNewsletter.Checked = CBool(dgView.SelectedRows(0).Cells("email_aktiv").Value)
                End If

            ElseIf (Globales.strCurrentlySelected.StartsWith("versicherung")) Then
                ' This branch does the same work as the member branch, using the V-prefixed
                ' controls and the versicherungspalte ordering.
                pnlVersicherungsnehmer.Visible = Not pnlVersicherungsnehmer.Visible
                dgView.Visible = Not pnlVersicherungsnehmer.Visible
                pnlFilters.Visible = Not pnlVersicherungsnehmer.Visible

                ' Indices 1 to 3 again stand for the three extra slots, and index 0 stays unused.
                Dim arrBoolean As Boolean() = New Boolean(3) {}

                myConnection.Open()

                ' As in the member branch, slot numbers follow the sort position of
                ' versicherungspalte, and more than three rows overrun arrBoolean.
                cmd = New MySqlCommand("SELECT * FROM spaltennamen WHERE versicherungspalte > '0' ORDER BY versicherungspalte ASC", myConnection)
                reader = cmd.ExecuteReader
                Dim i As Integer = 1
                While reader.Read
                    pnlVersicherungsnehmer.Controls.Find("lblVZusatzspalte" & i, True).First.Text = reader("feld_bezeichnung")

                    'Textboxen überprüfen, ob es ein Boolean-Wert sein soll (im Programm als CheckBox dargestellt)
                    If (reader("feld_typ").ToString = "Boolean") Then
                        pnlVersicherungsnehmer.Controls.Find("txtVZusatzspalte" & i, True).First.Visible = False
                        pnlVersicherungsnehmer.Controls.Find("chkVZusatzspalte" & i, True).First.Visible = True
                        arrBoolean(i) = True
                    Else
                        pnlVersicherungsnehmer.Controls.Find("txtVZusatzspalte" & i, True).First.Visible = True
                        pnlVersicherungsnehmer.Controls.Find("chkVZusatzspalte" & i, True).First.Visible = False
                        arrBoolean(i) = False
                    End If

                    pnlVersicherungsnehmer.Controls.Find("txtVZusatzspalte" & i, True).First.Tag = reader("feld_typ").ToString

                    i += 1
                End While
                reader.Close()
                myConnection.Close()

                ' The same split applies: btnNeu gives a blank form, and every other wired button
                ' loads the selected row.
                If (sender.Equals(btnNeu)) Then
                    btnNeu.Checked = pnlVersicherungsnehmer.Visible

                    If (pnlVersicherungsnehmer.Visible) Then
                        ApplyPermissions(btnNeu, False)
                    Else
                        If (dgView.RowCount = 0) Then
                            ApplyPermissions(btnNeu, True)
                        Else
                            ApplyPermissions(Nothing, False)
                        End If
                    End If

                    Me.lblVersicherungsText.Text = "Neuen Beitragsnehmer anlegen"
                    ' The Grundwert label takes the grid column's header text, so both show the
                    ' same caption; the grid must contain a grundwert column, or this line throws.
                    Me.lblGrundwert.Text = dgView.Columns("grundwert").HeaderText
                    txtVersicherungsID.Clear()
                    txtVersicherungsID.Tag = Globales.strCurrentlySelected.Split("_").Last
                    txtVerwendungszweck.Clear()
                    txtVMitgliedsnr.Clear()
                    dtpAbschlussdatum.ResetText()
                    ' The end date and the SEPA date start at the same far-future empty value as
                    ' in the member branch.
                    dtpEnddatum.Value = "01.01.4000"
                    dtpVNSEPAUnterrichtung.Value = "01.01.4000"
                    txtGrundwert.Clear()
                    cmbVSSparte.SelectedIndex = 0
                    txtVNName.Clear()
                    txtVNVorname.Clear()
                    txtVNStrasse.Clear()
                    txtVNPLZ.Clear()
                    txtVNOrt.Clear()
                    txtVNTelefon.Clear()
                    txtVNBank.Clear()
                    txtVNBLZ.Clear()
                    txtVNInhaber.Clear()
                    txtVNKonto.Clear()
                    txtGebühr.Clear()
                    txtVNEmail.Clear()
                    chkSonderbeitrag.Checked = False
                    ' A new record starts with "0" for the special and the extra contribution,
                    ' while an edit with the flag off leaves txtSonderbeitrag empty.
                    txtSonderbeitrag.Text = "0"
                    txtVZusatzbeitrag.Text = "0"
                    txtVKommentar.Clear()
                    txtVZusatzspalte1.Clear()
                    txtVZusatzspalte2.Clear()
                    txtVZusatzspalte3.Clear()

                    chkVZusatzspalte1.Checked = False
                    chkVZusatzspalte2.Checked = False
                    chkVZusatzspalte3.Checked = False
                    chkVNNewsletter.Checked = False
                Else
                    btnEditieren.Checked = pnlVersicherungsnehmer.Visible

                    If (pnlVersicherungsnehmer.Visible) Then
                        ApplyPermissions(btnEditieren, False)
                    Else
                        ApplyPermissions(Nothing, False)
                    End If

                    ' DataGridView looks up column names without regard to case, so
                    ' "Verwendungszweck" finds the same column as "verwendungszweck" below.
                    Me.lblVersicherungsText.Text = dgView.SelectedRows(0).Cells("Verwendungszweck").Value.ToString & " editieren"
                    Me.lblGrundwert.Text = dgView.Columns("grundwert").HeaderText

                    ' Here the cell Value is assigned without ToString, so a NULL id or
                    ' verwendungszweck cannot be converted and ends in the Catch block.
                    txtVersicherungsID.Text = dgView.SelectedRows(0).Cells("id").Value
                    txtVersicherungsID.Tag = Globales.strCurrentlySelected.Split("_").Last
                    txtVerwendungszweck.Text = dgView.SelectedRows(0).Cells("verwendungszweck").Value
                    txtVMitgliedsnr.Text = dgView.SelectedRows(0).Cells("mitglied_id").Value.ToString
                    cmbVSSparte.SelectedItem = dgView.SelectedRows(0).Cells("sparte").Value.ToString
                    dtpAbschlussdatum.Text = dgView.SelectedRows(0).Cells("abschlussdatum").Value.ToString
                    dtpEnddatum.Text = dgView.SelectedRows(0).Cells("enddatum").Value.ToString

                    txtGrundwert.Text = dgView.SelectedRows(0).Cells("grundwert").Value.ToString

                    txtVNName.Text = dgView.SelectedRows(0).Cells("vn_name").Value.ToString
                    txtVNVorname.Text = dgView.SelectedRows(0).Cells("vn_vorname").Value.ToString
                    If (dgView.SelectedRows(0).Cells("anrede").Value.ToString <> "") Then
                        cmbVNAnrede.SelectedItem = dgView.SelectedRows(0).Cells("anrede").Value.ToString
                    Else
                        cmbVNAnrede.SelectedItem = "<keine>"
                    End If
                    txtVNStrasse.Text = dgView.SelectedRows(0).Cells("vn_strasse").Value.ToString
                    txtVNPLZ.Text = dgView.SelectedRows(0).Cells("vn_plz").Value.ToString
                    txtVNOrt.Text = dgView.SelectedRows(0).Cells("vn_ort").Value.ToString
                    txtVNEmail.Text = dgView.SelectedRows(0).Cells("vn_email").Value.ToString
                    chkVNNewsletter.Checked = CBool(dgView.SelectedRows(0).Cells("vn_email_aktiv").Value)
                    txtVNTelefon.Text = dgView.SelectedRows(0).Cells("vn_telefon").Value.ToString
                    txtVNBank.Text = dgView.SelectedRows(0).Cells("bank_institut").Value.ToString
                    txtVNBLZ.Text = dgView.SelectedRows(0).Cells("bank_blz").Value.ToString
                    txtVNInhaber.Text = dgView.SelectedRows(0).Cells("bank_inhaber").Value.ToString
                    txtVNKonto.Text = dgView.SelectedRows(0).Cells("bank_konto").Value.ToString
                    txtGebühr.Text = dgView.SelectedRows(0).Cells("verwaltungsgebuehr").Value.ToString

                    ' The beitrag cell goes into txtSonderbeitrag only while the
                    ' sonderbeitrag_nutzen flag is set; otherwise the box is cleared.
                    chkSonderbeitrag.Checked = CBool(dgView.SelectedRows(0).Cells("sonderbeitrag_nutzen").Value)
                    txtVZusatzbeitrag.Text = dgView.SelectedRows(0).Cells("zusatzbeitrag").Value.ToString
                    If (chkSonderbeitrag.Checked) Then
                        txtSonderbeitrag.Text = dgView.SelectedRows(0).Cells("beitrag").Value.ToString
                    Else
                        txtSonderbeitrag.Clear()
                    End If

                    txtVKommentar.Text = dgView.SelectedRows(0).Cells("kommentar").Value.ToString
                    ' As in the member branch, slots typed Boolean are read with CBool, and all
                    ' other slots are read as text.
                    If (arrBoolean(1)) Then
                        'Spalte als Boolean eintragen
                        chkVZusatzspalte1.Checked = CBool(dgView.SelectedRows(0).Cells("zusatzspalte1").Value)
                    Else
                        'Text eintragen
                        txtVZusatzspalte1.Text = dgView.SelectedRows(0).Cells("zusatzspalte1").Value.ToString
                    End If
                    If (arrBoolean(2)) Then
                        chkVZusatzspalte2.Checked = CBool(dgView.SelectedRows(0).Cells("zusatzspalte2").Value)
                    Else
                        'Text eintragen
                        txtVZusatzspalte2.Text = dgView.SelectedRows(0).Cells("zusatzspalte2").Value.ToString
                    End If
                    If (arrBoolean(3)) Then
                        chkVZusatzspalte3.Checked = CBool(dgView.SelectedRows(0).Cells("zusatzspalte3").Value)
                    Else
                        'Text eintragen
                        txtVZusatzspalte3.Text = dgView.SelectedRows(0).Cells("zusatzspalte3").Value.ToString
                    End If

                    ' An empty SEPA cell falls back to the same far-future empty date.
                    If (dgView.SelectedRows(0).Cells("sepa_unterrichtung").Value.ToString.Length > 0) Then
                        dtpVNSEPAUnterrichtung.Text = dgView.SelectedRows(0).Cells("sepa_unterrichtung").Value.ToString
                    Else
                        dtpVNSEPAUnterrichtung.Text = "01.01.4000"
                    End If
                End If

            ElseIf (Globales.strCurrentlySelected.StartsWith("mail")) Then
                ' E-mail entries have no extra columns, so this branch makes no spaltennamen query
                ' and builds no type array.
                pnlEmail.Visible = Not pnlEmail.Visible
                dgView.Visible = Not pnlEmail.Visible
                pnlFilters.Visible = Not pnlEmail.Visible

                ' The toggling and the permission calls match the other two kinds.
                If (sender.Equals(btnNeu)) Then
                    btnNeu.Checked = pnlEmail.Visible

                    If (pnlEmail.Visible) Then
                        ApplyPermissions(btnNeu, False)
                    Else
                        If (dgView.RowCount = 0) Then
                            ApplyPermissions(btnNeu, True)
                        Else
                            ApplyPermissions(Nothing, False)
                        End If
                    End If

                    Me.lblMailTitel.Text = "Neuen Emaileintrag anlegen"

                    txtMailID.Clear()
                    txtAdresse.Clear()
                    ' Index 0 needs cmbBundesland2 to hold at least one item; this handler does
                    ' not fill that combo box.
                    cmbBundesland2.SelectedIndex = 0
                    cmbSchulform2.SelectedIndex = 0
                    chkEMNewsletter.Checked = False
                Else
                    btnEditieren.Checked = pnlEmail.Visible

                    If (pnlEmail.Visible) Then
                        ApplyPermissions(btnEditieren, False)
                    Else
                        ApplyPermissions(Nothing, False)
                    End If

                    Me.lblMailTitel.Text = dgView.SelectedRows(0).Cells("adresse").Value.ToString & " editieren"

                    txtMailID.Text = dgView.SelectedRows(0).Cells("id").Value.ToString
                    txtAdresse.Text = dgView.SelectedRows(0).Cells("adresse").Value.ToString
                    cmbBundesland2.SelectedItem = dgView.SelectedRows(0).Cells("bundesland").Value.ToString
                    ' cmbSchulform2 was refilled from sparten at the start, so the row's sparte
                    ' name can be matched against its items.
                    cmbSchulform2.SelectedItem = dgView.SelectedRows(0).Cells("sparte").Value.ToString
                    ' CBool on adresse_aktiv throws for a NULL cell, which the Catch block
                    ' reports.
                    chkEMNewsletter.Checked = CBool(dgView.SelectedRows(0).Cells("adresse_aktiv").Value)
                End If
            End If
            ' This line is reached only when no step above threw.
            EndLoading(Globales.FehlerStatus.Laden)
        Catch ex As Exception
            ' Releases the connection if a query failed while it was open; closing a connection
            ' that is already closed has no effect in ADO.NET.
            myConnection.Close()
            ' The report carries the message and the stack trace, tagged with the Bug status.
            SysInfo.AddMessage("Es ist ein Fehler in NeuUndEditieren() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub

End Class
