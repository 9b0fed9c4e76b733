' Saves the member record and the mailing-list address edited on the main form to MySQL. Each save
' inserts a new row when its id box is empty and otherwise updates the row with that id.
' MitgliedSpeichern first runs PrüfeMitgliedForm, which rebuilds the shared list of ErrorProviders
' and returns True only when no field failed; EmailSpeichern has no such check. After the
' statement runs, each handler calls NeuUndEditieren with the button for its mode and reloads the
' current view through ComboHandler. Errors close the connection and are reported through SysInfo
' as a Bug.
Imports MySql.Data.MySqlClient

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Buttons, Controls"

    ''' <summary>
    ''' Does nothing unless validation passes. The filter boxes are saved before the view is
    ''' reloaded and written back afterwards. The handler then shows the new or edited member.
    ''' </summary>
    Private Sub MitgliedSpeichern(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMitgliedSpeichern.Click

        ' Created before the Try so the Catch block can close it; Compress=true turns on protocol
        ' compression for this connection.
        Dim connSave As MySqlConnection = New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            If PrüfeMitgliedForm() Then

                StartLoading("Speichern...")

                ' Snapshot of the filter boxes keyed by their Tag, written back after the reload
                ' below; every control in pnlFilters must be a TextBox, since the loop variable is
                ' typed as one.
                Dim lstVorhandeneWerte As New List(Of Filter)
                For Each txtBox As TextBox In pnlFilters.Controls
                    Dim objFilter As New Filter
                    objFilter.strFeldname = txtBox.Tag
                    objFilter.strFeldwert = txtBox.Text
                    lstVorhandeneWerte.Add(objFilter)
                Next

                connSave.Open()
                Dim cmdSave As MySqlCommand

                Dim iMitgliedsnr As Integer
                Dim btnSpeichern As RibbonButton
                ' An empty id box selects INSERT, where aktiv comes from the entry date; otherwise
                ' UPDATE by id, where aktiv comes from txtName.Tag.
                If txtMitgliedsnr.Text = "" Then
                    Dim iAktiv As Integer = 0
                    ' An entry date of today or earlier gives aktiv 1; an entry date in the future
                    ' gives 0.
                    If dtpEintritt.Value <= Now Then
                        iAktiv = 1
                    End If
                    ' Parameters bind by name, so the order ?val20, ?val19 in VALUES puts
                    ' Austrittsdatum and Beitrag into their own columns; the id is sent as 0 and
                    ' the new number is read from LastInsertedId after execution.
                    cmdSave = New MySqlCommand("INSERT INTO `verbandsmitglieder` (`id`, `name`, `eintrittsdatum`, `bundesland`, `schulform`, `strasse`, `plz`, `ort`, `telefon`, `fax`, `email`, `ansprechpartner_name`, `bank_institut`, `bank_blz`, `bank_konto`, `bank_inhaber`, `old_id`, `last_sync`, `verband_id`, `aktiv`, `austrittsdatum`, `beitrag`, `zusatzbeitrag`,`ansprechpartner_vorname`, `ansprechpartner_anrede`, `kommentar`, `zusatzspalte1`, `zusatzspalte2`, `zusatzspalte3`, `email_aktiv`, `sepa_unterrichtung`) VALUES (?val01, ?val02, ?val03, ?val04, (SELECT id FROM sparten ORDER BY id ASC LIMIT 1 OFFSET ?val05), ?val06, ?val07, ?val08, ?val09, ?val10, ?val11, ?val12, ?val13, ?val14, ?val15, ?val16, ?val17, NOW(), ?val18, '" & iAktiv & "', ?val20, ?val19, ?val21, ?val22, ?val23, ?val24, ?val25, ?val26, ?val27, ?val28, ?val29);", connSave)
                    iMitgliedsnr = 0
                    ' The chosen button is later passed to NeuUndEditieren, so the form leaves the
                    ' matching new or edit mode.
                    btnSpeichern = btnNeu
                Else
                    ' The id itself is never changed; last_sync is set to NOW() in both branches,
                    ' and txtName.Tag must convert to Integer for CInt.
                    cmdSave = New MySqlCommand("UPDATE `verbandsmitglieder` SET `name` = ?val02, `eintrittsdatum` = ?val03, `bundesland` = ?val04, `schulform` = (SELECT id FROM sparten ORDER BY id ASC LIMIT 1 OFFSET ?val05), `strasse` = ?val06, `plz` = ?val07, `ort` = ?val08, `telefon` = ?val09, `fax` = ?val10, `email` = ?val11, `ansprechpartner_name` = ?val12, `bank_institut` = ?val13, `bank_blz` = ?val14, `bank_konto` = ?val15, `bank_inhaber` = ?val16, `old_id` = ?val17, `last_sync` = NOW(), `verband_id` = ?val18, `aktiv` = '" & CInt(txtName.Tag) & "', `austrittsdatum` = ?val20, `beitrag` = ?val19, `zusatzbeitrag` = ?val21, `ansprechpartner_vorname` = ?val22, `ansprechpartner_anrede` = ?val23, `kommentar` = ?val24, `zusatzspalte1` = ?val25, `zusatzspalte2` = ?val26, `zusatzspalte3` = ?val27, `email_aktiv` = ?val28, `sepa_unterrichtung` = ?val29 WHERE `id` = ?val01", connSave)
                    ' Implicit conversion from text; a non-numeric id throws and ends in the Catch
                    ' block.
                    iMitgliedsnr = txtMitgliedsnr.Text
                    btnSpeichern = btnEditieren
                End If

                'Parameter
                cmdSave.Parameters.AddWithValue("?val01", iMitgliedsnr) ' MitgliedsNr oder 0
                cmdSave.Parameters.AddWithValue("?val02", txtName.Text) ' Name
                cmdSave.Parameters.AddWithValue("?val03", deDatumZuSQLDatum(dtpEintritt.Text)) ' EintrittsDatum
                ' Bundesland is the entry of sEchtesAlphabet at the combo index, upper-cased.
                cmdSave.Parameters.AddWithValue("?val04", sEchtesAlphabet(cmbBundesland.SelectedIndex).ToUpper) ' Bundesland
                ' The combo lists the sparten in id order, so the statement stores the id of the row
                ' at the combo index; ids with gaps still give the chosen Schulform. Validation
                ' guarantees the index is not -1 here.
                cmdSave.Parameters.AddWithValue("?val05", cmbSchulform.SelectedIndex) ' Schulform
                cmdSave.Parameters.AddWithValue("?val06", txtStraße.Text) ' Straße
                cmdSave.Parameters.AddWithValue("?val07", txtPLZ.Text) ' PLZ
                cmdSave.Parameters.AddWithValue("?val08", txtOrt.Text) 'Ort
                cmdSave.Parameters.AddWithValue("?val09", txtTelefon.Text) 'Telefon
                cmdSave.Parameters.AddWithValue("?val10", txtFax.Text) 'Fax
                cmdSave.Parameters.AddWithValue("?val11", txtEmail.Text) 'EMail
                cmdSave.Parameters.AddWithValue("?val12", txtAnsprechpartner.Text) 'Ansprechpartner
                cmdSave.Parameters.AddWithValue("?val13", txtBank.Text) ' Bank
                cmdSave.Parameters.AddWithValue("?val14", txtBLZ.Text) ' BLZ
                cmdSave.Parameters.AddWithValue("?val15", txtKontonr.Text) ' Kontonr
                cmdSave.Parameters.AddWithValue("?val16", txtInhaber.Text) ' Inhaber
                cmdSave.Parameters.AddWithValue("?val17", txtAlteID.Text) ' Alte VerbandsId
                ' The Verband id comes from the Tag of the id box, so inserts and updates both
                ' take it from there.
                cmdSave.Parameters.AddWithValue("?val18", txtMitgliedsnr.Tag) ' Verbands ID (immer gleich)
                ' German notation becomes SQL notation: thousands points are dropped and the decimal
                ' comma becomes a dot, e.g. "1.234,50" is sent as "1234.50". The Zusatzbeitrag does the
                ' same; Double columns only turn the comma into a dot.
                cmdSave.Parameters.AddWithValue("?val19", txtBeitrag.Text.Replace(".", "").Replace(",", ".")) ' Beitrag
                cmdSave.Parameters.AddWithValue("?val20", deDatumZuSQLDatum(dtpAustritt.Text)) ' Austrittsdatum
                cmdSave.Parameters.AddWithValue("?val21", txtZusatzbeitrag.Text.Replace(".", "").Replace(",", ".")) ' Zusatzbeitrag
                cmdSave.Parameters.AddWithValue("?val22", txtAnsprechpartnerVorname.Text) 'Ansprechpartner Vorname
                ' The salutation is stored as its combo index; it is not validated, so -1 is
                ' possible when nothing is selected.
                cmdSave.Parameters.AddWithValue("?val23", cmbAnrede.SelectedIndex) ' Ansprechpartneranrede
                ' Every € in the comment is stored as the text xxEUROxx; text-type Zusatzspalten
                ' below get the same replacement.
                cmdSave.Parameters.AddWithValue("?val24", txtKommentar.Text.Replace("€", "xxEUROxx")) ' Kommentar 
                'Zusatzspalte je nach typ abspeichern
                If txtZusatzspalte1.Tag = "Boolean" Then
                    cmdSave.Parameters.AddWithValue("?val25", chkZusatzspalte1.Checked)
                ElseIf txtZusatzspalte1.Tag = "Double" Then
                    cmdSave.Parameters.AddWithValue("?val25", txtZusatzspalte1.Text.Replace(",", "."))
                Else
                    cmdSave.Parameters.AddWithValue("?val25", txtZusatzspalte1.Text.Replace("€", "xxEUROxx"))
                End If
                If txtZusatzspalte2.Tag = "Boolean" Then
                    cmdSave.Parameters.AddWithValue("?val26", chkZusatzspalte2.Checked)
                ElseIf txtZusatzspalte2.Tag = "Double" Then
                    cmdSave.Parameters.AddWithValue("?val26", txtZusatzspalte2.Text.Replace(",", "."))
                Else
                    cmdSave.Parameters.AddWithValue("?val26", txtZusatzspalte2.Text.Replace("€", "xxEUROxx"))
                End If
                If txtZusatzspalte3.Tag = "Boolean" Then
                    cmdSave.Parameters.AddWithValue("?val27", chkZusatzspalte3.Checked)
                ElseIf txtZusatzspalte3.Tag = "Double" Then
                    cmdSave.Parameters.AddWithValue("?val27", txtZusatzspalte3.Text.Replace(",", "."))
                Else
                    cmdSave.Parameters.AddWithValue("?val27", txtZusatzspalte3.Text.Replace("€", "xxEUROxx"))
                End If
                cmdSave.Parameters.AddWithValue("?val28", chkNewsletter.Checked)  ' Newsletterflag
                ' When the SEPA picker shows exactly "01.01.4000", Nothing is passed instead of a
                ' converted date.
                If Not dtpSEPAUnterrichtung.Text = "01.01.4000" Then
                    cmdSave.Parameters.AddWithValue("?val29", deDatumZuSQLDatum(dtpSEPAUnterrichtung.Text))
                Else
                    cmdSave.Parameters.AddWithValue("?val29", Nothing)
                End If

                'SQL ausführen
                cmdSave.ExecuteNonQuery()
                ' Runs after the statement but while the connection is still open.
                NeuUndEditieren(btnSpeichern, Nothing)

                connSave.Close()

                ' Reloads the current view: the first drop-down item whose Tag equals
                ' strCurrentlySelected goes to ComboHandler; if no item matches, nothing is
                ' reloaded.
                For Each obj As RibbonItem In cmbSelect.DropDownItems
                    If obj.Tag = strCurrentlySelected Then
                        ComboHandler(obj, Nothing)
                        Exit For
                    End If
                Next

                ' Writes the snapshot back: each box gets the saved value with the same Tag, and
                ' boxes without a match keep their text.
                For Each txtBox As TextBox In pnlFilters.Controls
                    For Each itm As Filter In lstVorhandeneWerte
                        If itm.strFeldname = txtBox.Tag Then
                            txtBox.Text = itm.strFeldwert
                            Exit For
                        End If
                    Next
                Next

                ' iMitgliedsnr is still 0 only after an insert. If the insert gave id 57, the
                ' message shows '57' and FilterID(57, pnlFilters) filters to it; an edit instead
                ' moves to the row with GoToID in dgView.
                If iMitgliedsnr = 0 Then 'Wenn neu
                    iMitgliedsnr = cmdSave.LastInsertedId
                    SysInfo.AddMessage("Das Mitglied wurde erfolgreich hinzugefügt. Die neue Mitgliedsnummer lautet '" & iMitgliedsnr & "'", FehlerStatus.OK, "")

                    SystemLogEntry("Neues Miglied '" & iMitgliedsnr & "' hinzugefügt")

                    FilterID(iMitgliedsnr, pnlFilters)
                Else
                    SysInfo.AddMessage("Das Mitglied wurde erfolgreich editiert.", FehlerStatus.OK, "")
                    SystemLogEntry("Mitglied '" & iMitgliedsnr & "'editiert")
                    GoToID(iMitgliedsnr, dgView)
                End If

            End If
        Catch ex As Exception
            ' The report carries both the message and the stack trace.
            connSave.Close()
            SysInfo.AddMessage("Es ist ein Fehler in MitgliedSpeichern() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try

    End Sub

    ''' <summary>
    ''' The function's own name serves as an error flag. Each failed field sets it True and gets its
    ''' own ErrorProvider, and every check runs, so all bad fields are marked at once. The return
    ''' value is the negation, so True means the form is valid.
    ''' </summary>
    Private Function PrüfeMitgliedForm() As Boolean
        PrüfeMitgliedForm = False

        ' Clearing removes the icons left by the previous run; emptying the list then keeps only
        ' this run's providers.
        For Each item As ErrorProvider In lstErrorProviders
            item.Clear()
        Next
        lstErrorProviders.Clear()

        'Bundesland
        If cmbBundesland.SelectedIndex = -1 Then
            Dim errBL As New ErrorProvider
            errBL.Icon = My.Resources.Alert043
            lstErrorProviders.Add(errBL)
            errBL.SetError(cmbBundesland, "Ein gültiges Bundesland muss ausgewählt werden.")
            PrüfeMitgliedForm = True
        End If

        'Schulform 1
        If cmbSchulform.SelectedIndex = -1 Then
            Dim errSF As New ErrorProvider
            errSF.Icon = My.Resources.Alert043
            lstErrorProviders.Add(errSF)
            errSF.SetError(cmbSchulform, "Eine gültige Schulform muss ausgewählt werden.")
            PrüfeMitgliedForm = True
        End If

        'PLZ
        If txtPLZ.Text = "" Then
            txtPLZ.Text = 0
        ElseIf Not IsNumeric(txtPLZ.Text) Then
            Dim errPLZ As New ErrorProvider
            errPLZ.Icon = My.Resources.Alert043
            lstErrorProviders.Add(errPLZ)
            errPLZ.SetError(txtPLZ, "Die Postleitzahl muss numerisch sein.")
            PrüfeMitgliedForm = True
        End If

        'BLZ
        If txtBLZ.Text = "" Then
            txtBLZ.Text = 0
        ElseIf Not IsNumeric(txtBLZ.Text) Then
            Dim errBLZ As New ErrorProvider
            errBLZ.Icon = My.Resources.Alert043
            lstErrorProviders.Add(errBLZ)
            errBLZ.SetError(txtBLZ, "Die Bankleitzahl muss numerisch sein.")
            PrüfeMitgliedForm = True
        End If

        'Kontonummer
        If txtKontonr.Text = "" Then
            txtKontonr.Text = 0
        ElseIf Not IsNumeric(txtKontonr.Text) Then
            Dim errKontonr As New ErrorProvider
            errKontonr.Icon = My.Resources.Alert043
            lstErrorProviders.Add(errKontonr)
            errKontonr.SetError(txtKontonr, "Die Kontonummer muss numerisch sein.")
            PrüfeMitgliedForm = True
        End If

        'Beitrag
        If txtBeitrag.Text = "" Or Not IsNumeric(txtBeitrag.Text) Then
            Dim errBeitrag As New ErrorProvider
            errBeitrag.Icon = My.Resources.Alert043
            lstErrorProviders.Add(errBeitrag)
            errBeitrag.SetError(txtBeitrag, "Es muss ein numerischer Beitrag angegeben werden.")
            PrüfeMitgliedForm = True
        End If

        'Zusatzbeitrag
        If txtZusatzbeitrag.Text = "" Then
            txtZusatzbeitrag.Text = 0
        ElseIf Not IsNumeric(txtZusatzbeitrag.Text) Then
            Dim errZusatzbeitrag As New ErrorProvider
            errZusatzbeitrag.Icon = My.Resources.Alert043
            lstErrorProviders.Add(errZusatzbeitrag)
            errZusatzbeitrag.SetError(txtZusatzbeitrag, "Es muss ein numerischer Zusatzbeitrag angegeben werden.")
            PrüfeMitgliedForm = True
        Else
            ' Only a valid Zusatzbeitrag resets the box background to the window color.
            txtZusatzbeitrag.BackColor = SystemColors.Window
        End If

        'Zusatzspalten
        If (txtZusatzspalte1.Tag = "Integer" Or txtZusatzspalte1.Tag = "Double") AndAlso Not IsNumeric(txtZusatzspalte1.Text) Then
            Dim errText As New ErrorProvider
            errText.Icon = My.Resources.Alert043
            lstErrorProviders.Add(errText)
            errText.SetError(txtZusatzspalte1, "Der Wert muss numerisch sein.")
            PrüfeMitgliedForm = True
        End If
        If (txtZusatzspalte2.Tag = "Integer" Or txtZusatzspalte2.Tag = "Double") AndAlso Not IsNumeric(txtZusatzspalte2.Text) Then
            Dim errText As New ErrorProvider
            errText.Icon = My.Resources.Alert043
            lstErrorProviders.Add(errText)
            errText.SetError(txtZusatzspalte2, "Der Wert muss numerisch sein.")
            PrüfeMitgliedForm = True
        End If
        If (txtZusatzspalte3.Tag = "Integer" Or txtZusatzspalte3.Tag = "Double") AndAlso Not IsNumeric(txtZusatzspalte3.Text) Then
            Dim errText As New ErrorProvider
            errText.Icon = My.Resources.Alert043
            lstErrorProviders.Add(errText)
            errText.SetError(txtZusatzspalte3, "Der Wert muss numerisch sein.")
            PrüfeMitgliedForm = True
        End If

        'Keine weiteren Prüfungen nötig
        Return Not PrüfeMitgliedForm

    End Function

#End Region

#Region "EMail"

    ''' <summary>
    ''' Saves the mailing-list entry with the same insert-or-update pattern, but no validation step
    ''' runs first, and there is no filter snapshot or jump to the saved row afterwards.
    ''' </summary>
    Private Sub EmailSpeichern(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEmailSpeichern.Click
        Dim connSave As MySqlConnection = New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try

            StartLoading("Speichern...")

            connSave.Open()
            Dim cmdSave As MySqlCommand
            Dim iMailID As Integer
            Dim btnSpeichern As RibbonButton
            ' An empty id box means a new address, sent with id 0; otherwise the text becomes the
            ' id of the row to update.
            If txtMailID.Text = "" Then
                cmdSave = New MySqlCommand("INSERT INTO `mailingliste` (`id`, `adresse`, `bundesland`, `schulform`, `adresse_aktiv`) VALUES (?val01, ?val02, ?val03, (SELECT id FROM sparten ORDER BY id ASC LIMIT 1 OFFSET ?val04), ?val05);", connSave)
                iMailID = 0
                btnSpeichern = btnNeu
            Else
                cmdSave = New MySqlCommand("UPDATE `mailingliste` SET `adresse` = ?val02, `bundesland` = ?val03, `schulform` = (SELECT id FROM sparten ORDER BY id ASC LIMIT 1 OFFSET ?val04), `adresse_aktiv` = ?val05 WHERE `id` = ?val01", connSave)
                iMailID = txtMailID.Text
                btnSpeichern = btnEditieren
            End If

            'Parameter
            cmdSave.Parameters.AddWithValue("?val01", iMailID) ' ID oder 0
            cmdSave.Parameters.AddWithValue("?val02", txtAdresse.Text) ' Adresse
            cmdSave.Parameters.AddWithValue("?val03", sEchtesAlphabet(cmbBundesland2.SelectedIndex).ToUpper) ' Bundesland
            cmdSave.Parameters.AddWithValue("?val04", cmbSchulform2.SelectedIndex) ' Schulform (id at the combo index, as above)
            cmdSave.Parameters.AddWithValue("?val05", chkEMNewsletter.Checked)  ' Newsletterflag

            'SQL ausführen
            cmdSave.ExecuteNonQuery()

            ' The success message is shown before NeuUndEditieren runs, the reverse of the order
            ' in the member save.
            If iMailID = 0 Then 'Wenn neu
                SysInfo.AddMessage("Die Emailadresse wurde erfolgreich hinzugefügt.", FehlerStatus.OK, "")
                SystemLogEntry("Emailadresse hinzugefügt")
            Else
                SysInfo.AddMessage("Die Emailadresse wurde erfolgreich editiert.", FehlerStatus.OK, "")
                SystemLogEntry("Emailadresse editiert")
            End If

            NeuUndEditieren(btnSpeichern, Nothing)

            connSave.Close()

            ' Same reload of the current view as after a member save.
            For Each obj As RibbonItem In cmbSelect.DropDownItems
                If obj.Tag = strCurrentlySelected Then
                    ComboHandler(obj, Nothing)
                    Exit For
                End If
            Next

        Catch ex As Exception
            ' Same reporting as in the member save, naming EmailSpeichern.
            connSave.Close()
            SysInfo.AddMessage("Es ist ein Fehler in EmailSpeichern() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try

    End Sub

#End Region

End Class
