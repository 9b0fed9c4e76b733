' Handles the buttons that create a single direct debit for the member or insured person selected
' in dgView. It lists the stored source accounts in a frmQuellbank dialog and pre-fills the amount
' and purpose from the selected grid row. After the user confirms, it builds one source
' Banking.Konto and one target Banking.Konto and passes them to Banking.toSEPAXML or
' Banking.toDTAUS, depending on the chosen method. Each returned Banking.KontoFeedback becomes a
' `buchungen` row, a mandate row on SEPA success, and an optional note. Every step shares one
' MySqlConnection, which is opened once and closed in Finally.
Imports MySql.Data.MySqlClient

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Buchungen"

    ''' <summary>
    ''' Fragt in welches Bankkonto die einzulesenden Daten umgewandelt werden sollen.
    ''' </summary>
    Private Sub Einzelbuchung(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnEinzelbuchung.Click, btnBuchung1.Click, btnBuchung2.Click

        ' cmd and sql are reused for every query below, so each reader must be closed before the
        ' next command runs on the same connection.
        Dim cmd As MySqlCommand
        Dim sql As MySqlDataReader

        'DB-Connection erzeugen
        Dim mySqlConn As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";" & _
                                             "User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        ' Any exception not caught by an inner block ends up in the outer Catch as a bug message.
        ' The Finally closes the connection on every exit, including the early Exit Sub paths.
        Try
            ' Takes the text before the first underscore, e.g. "versicherung_abc" gives
            ' "versicherung". Without an underscore, the whole string is used. The result chooses
            ' which booking branch runs later.
            Dim table As String = strCurrentlySelected.Split({"_"c}).First

            'Bankdaten des Verbandes holen
            Dim formQuellbank As New frmQuellbank

            'Verbindung öffnen und Daten lesen
            mySqlConn.Open()
            ' The inner join lists only accounts that belong to an association. Each entry's id is
            ' kept in kontoIDs for the lookup after the dialog.
            cmd = New MySqlCommand("SELECT T1.`id`, T1.`bank_institut`, T1.`bezeichnung`, T2.`name`, T2.`jahresbeitrag` FROM `konten` T1, `verbaende` T2 WHERE T2.id = T1.verband_id ORDER BY T1.`id` ASC", mySqlConn)
            sql = cmd.ExecuteReader
            Dim kontoIDs As New List(Of Integer)

            While sql.Read
                ' Combo index i lines up with kontoIDs(i) because both are filled in the same
                ' loop. The list is therefore read back by index after the dialog.
                formQuellbank.cmbBanken.Items.Add(sql.Item("name") & " - " & sql.Item("bezeichnung") & " - " & sql.Item("bank_institut"))
                kontoIDs.Add(sql.Item("id"))
            End While
            sql.Close()

            'Standard: das erste Konto auswählen
            'Nur, wenn auch ein Konto vorhanden ist.
            Try
                ' Setting index 0 on an empty combo box raises ArgumentOutOfRangeException, so the
                ' Catch below fires exactly when no account row was returned.
                formQuellbank.cmbBanken.SelectedIndex = 0
            Catch ex As System.ArgumentOutOfRangeException
                ' Exit Sub here still runs the outer Finally, which closes the connection opened
                ' above.
                SysInfo.AddMessage("Sie haben noch für keine Mitgliedergruppe ein Bankkonto angelegt, auf das die Lastschriften gebucht werden sollen.", Globales.FehlerStatus.Fehler, "")
                Exit Sub
            End Try

            'Aktuelle Tabellen-ID bestimmen für Notizmodul
            Dim tableID As Integer = 0
            ' The note table id is 1 for "verband" views, 3 for "versicherung" views, and stays 0
            ' otherwise. It is only written when a note is created.
            If Globales.strCurrentlySelected.StartsWith("verband") Then
                tableID = 1
            ElseIf Globales.strCurrentlySelected.StartsWith("versicherung") Then
                tableID = 3
            End If

            'Standard: Verwendungszweck auf Vorgaben setzen
            'Lastschrift-Zugstammdaten definieren
            formQuellbank.txtVerwendungszweck.Enabled = True
            formQuellbank.lblVerwendungszweck.Enabled = True
            ' Requires at least one selected grid row; otherwise the index access throws and the
            ' outer Catch reports it. The two cell values are added, e.g. 12.5 + 2 gives 14.5 as
            ' the default amount.
            formQuellbank.txtBetrag.Text = dgView.SelectedRows(0).Cells("beitrag").Value + dgView.SelectedRows(0).Cells("zusatzbeitrag").Value

            ' For insured persons the administration fee is added as well, e.g. 14.5 + 1.5 gives
            ' 16. The purpose text is then taken from the row; for association members it stays as
            ' the dialog provides it.
            If table.StartsWith("versicherung") Then
                formQuellbank.txtBetrag.Text = CDbl(formQuellbank.txtBetrag.Text) + dgView.SelectedRows(0).Cells("verwaltungsgebuehr").Value
                'Der Verwendungszweck-Text
                formQuellbank.txtVerwendungszweck.Text = CStr(dgView.SelectedRows(0).Cells("verwendungszweck").Value)
            End If

            'DTAUS-Erzeugung und Datenbank-Update nur wenn `Bestätigen` geklickt wurde
            If formQuellbank.ShowDialog = Windows.Forms.DialogResult.OK Then

                ' Runs only after the dialog is confirmed; a cancelled dialog skips straight to
                ' closing the connection.
                StartLoading("Generieren...")

                ' The `konten`.`id` of the chosen entry; ids may have gaps.
                Dim selected As Integer = kontoIDs(formQuellbank.cmbBanken.SelectedIndex)

                'Daten holen
                cmd = New MySqlCommand("SELECT `bank_konto`, `bank_inhaber`, `bank_blz`, `sepa_idnummer` FROM `konten` WHERE `id` = '" & selected & "'", mySqlConn)
                ' A single row is expected for the chosen id; if none comes back, the Else branch
                ' near the end reports a database error.
                sql = cmd.ExecuteReader

                If sql.Read Then 'Quellkonto-Daten definieren
                    ' Account number and bank code are converted with CType, whereas holder and
                    ' creditor id use ToString, which turns a NULL column into an empty string.
                    Dim strKontonummer As String = CType(sql.Item("bank_konto"), String)
                    Dim strBLZ As String = CType(sql.Item("bank_blz"), String)
                    Dim strInhaber As String = sql.Item("bank_inhaber").ToString
                    Dim strGläubigernummer As String = sql.Item("sepa_idnummer").ToString
                    ' The reader is closed before anything else uses mySqlConn, because the MySQL
                    ' connector allows only one open reader per connection and BLZtoBIC below
                    ' reuses that connection.
                    sql.Close()

                    ' The source account is built once and is shared by whichever target branch
                    ' runs. Its values also end up in the stored booking text.
                    Dim quellkonto As New Banking.Konto

                    quellkonto.strInhaber = Banking.UmlauteErsetzen(strInhaber)
                    quellkonto.strGläubigernummer = strGläubigernummer
                    ' Index 0 is SEPA and any other index is DTAUS. For SEPA, strBLZ and
                    ' strKontonummer carry the BIC and IBAN instead of the bank code and account
                    ' number.
                    If formQuellbank.cmbVerfahren.SelectedIndex = 0 Then 'SELECTION = 0 =SEPA
                        ' The bank code is still needed as raw input for the IBAN conversion on
                        ' the next line, so the unconverted strBLZ variable is passed there.
                        quellkonto.strBLZ = Banking.BLZtoBIC(strBLZ, mySqlConn)
                        quellkonto.strKontonummer = Banking.KtoBLZtoIBAN(strKontonummer, strBLZ)
                    Else
                        quellkonto.strBLZ = strBLZ
                        quellkonto.strKontonummer = strKontonummer
                    End If


                    'Die Bankbuchung durchführen
                    Dim betrag As Integer = CInt(formQuellbank.txtBetrag.Text * 100)

                    'Rückgabe vorbereiten.
                    Dim kontoList As New List(Of Banking.Konto)

                    'Verbands-Mitgliedskonto erstellen
                    If table.StartsWith("verband") Then

                        ' Association branch: the target account comes from the selected grid row,
                        ' and the amount is the dialog amount converted to cents, e.g. "14.5"
                        ' gives 1450.
                        Dim zeile As DataGridViewRow = dgView.SelectedRows(0)
                        Dim zielkonto As New Banking.Konto

                        ' The row's id becomes the customer number. It is later written as
                        ' `fremdschluessel` in bookings, mandates and notes.
                        zielkonto.intKundennummer = CLng(zeile.Cells("id").Value)
                        zielkonto.strInhaber = Banking.UmlauteErsetzen(zeile.Cells("bank_inhaber").Value.ToString)
                        ' Holder names longer than 27 characters are cut to their first 27, e.g. a
                        ' 30-character name loses its last three.
                        If zielkonto.strInhaber.Length > 27 Then zielkonto.strInhaber = zielkonto.strInhaber.Substring(0, 27)

                        ' For SEPA, the grid's account number and bank code are turned into IBAN
                        ' and BIC, and a sequence type is chosen. For DTAUS the raw values are
                        ' copied unchanged.
                        If formQuellbank.cmbVerfahren.SelectedIndex = 0 Then ' = SEPA
                            'BLZ --> BIC, Kontonummer --> IBAN
                            zielkonto.strKontonummer = Banking.KtoBLZtoIBAN(CStr(zeile.Cells("bank_konto").Value), CStr(zeile.Cells("bank_blz").Value))
                            zielkonto.strBLZ = Banking.BLZtoBIC(CStr(zeile.Cells("bank_blz").Value), mySqlConn)

                            'Prüfen, ob bereits abgebucht wurde
                            If PrüfeObBereitsAbgebucht(zielkonto, mySqlConn) Then
                                ' RCUR is set when PrüfeObBereitsAbgebucht reports an earlier
                                ' debit for this account, and FRST otherwise. This choice also
                                ' selects which booking date the final message shows.
                                zielkonto.sAbbuchungsSequenz = SEPA.SequenceType1Code.RCUR 'Bereits abgebucht
                            Else
                                zielkonto.sAbbuchungsSequenz = SEPA.SequenceType1Code.FRST 'Noch nie abgebucht
                            End If
                        Else
                            'Zielkonto = Mitgliedskonto
                            zielkonto.strKontonummer = CStr(zeile.Cells("bank_konto").Value)
                            zielkonto.strBLZ = CStr(zeile.Cells("bank_blz").Value)
                        End If

                        'Buchungsdaten
                        If Not zeile.Cells("sepa_unterrichtung").Value Is DBNull.Value Then

                            'As Datetime? für Invalid-Datum-Exception
                            ' A null grid value has already been handled by the branch above, so
                            ' only real dates reach this conversion.
                            zielkonto.dtBenachrichtigungdatum = CType(zeile.Cells("sepa_unterrichtung").Value, DateTime?)
                        Else
                            ' Without a stored notification date the field is explicitly cleared.
                            zielkonto.dtBenachrichtigungdatum = Nothing
                        End If
                        ' This amount already contains the additional contribution, because the
                        ' dialog default was beitrag plus zusatzbeitrag. intZusatzbeitrag records
                        ' that share separately in cents.
                        zielkonto.intBetrag = betrag
                        zielkonto.intVerwaltungsgebühr = 0 'Immer 0 bei Verbandsmitgliedern
                        ' Converted to cents, e.g. 2.00 becomes 200.
                        zielkonto.intZusatzbeitrag = CInt(zeile.Cells("zusatzbeitrag").Value * 100)
                        zielkonto.strVerwendungszweck = Banking.UmlauteErsetzen(formQuellbank.txtVerwendungszweck.Text)

                        'Einzufügen, damit die Daten im portierbaren Format für die DTAUS-Erzeugung vorliegen
                        kontoList.Add(zielkonto)

                        ' A generator exception aborts the whole operation with a message before
                        ' any booking row is written.
                        Dim dtausList As List(Of Banking.KontoFeedback)
                        Try
                            If formQuellbank.cmbVerfahren.SelectedIndex = 0 Then 'SEPA
                                'Lastschriftdaten erstellen
                                dtausList = Banking.toSEPAXML(quellkonto, kontoList)
                            Else
                                dtausList = Banking.toDTAUS(quellkonto, kontoList)
                            End If
                        Catch ex As Exception
                            SysInfo.AddMessage("Es ist ein Fehler beim Erzeugen der Buchungs-Datei aufgetreten:" & vbNewLine & vbNewLine & ex.Message, Globales.FehlerStatus.Fehler, "")
                            Exit Sub
                        End Try

                        ' A Nothing result is treated as a cancelled file generation, and nothing
                        ' is stored.
                        If dtausList Is Nothing Then
                            SysInfo.AddMessage("Buchungs-Dateierzeugung abgebrochen.", Globales.FehlerStatus.Fehler, "")
                            Exit Sub
                        End If

                        'Frage, ob Notiz angelegt werden soll
                        Dim blnNotizAnlegen As Boolean = False
                        ' The note prompt appears only when the first permission flag is set. It
                        ' is asked once, before the loop, and the answer applies to every feedback
                        ' entry.
                        If Globales.blnPermissions(0) = True Then
                            If MsgBox("NOAH kann nun zu diesem Eintrag eine Notiz mit dem Betrag und Verwendungszweck in der Gruppe 'Lastschriften' des Notizmoduls anlegen." & vbNewLine & _
                               "Möchten Sie dies tun?", MsgBoxStyle.YesNo, "Das Notizmodul ist aktiviert!") = MsgBoxResult.Yes Then blnNotizAnlegen = True
                        End If

                        ' Each feedback entry yields one `buchungen` row. A successful SEPA entry
                        ' additionally yields a mandate row, and an optional note is added when
                        ' the user agreed.
                        For Each rueckgabe As Banking.KontoFeedback In dtausList

                            '`datum` darf auf keinen Fall mitgesendet werden --> MySQL-Automatismen für Datum. Sonst: "Falscher DateTime-Wert"-Exception

                            cmd = New MySqlCommand("INSERT INTO `buchungen` (`id`, `table`, `fremdschluessel`, `betrag`, `verwendungszweck`, `erfolgreich`, `fehlermeldung`, `datum`, `methode`, `realkonto`, `verwaltungsgebuehr`, `zusatzbeitrag`, `zielkonto`)VALUES ('0', '1', ?val1, ?val2, ?val3, ?val4, ?val5, current_date(), ?val8, ?val9, '0', ?val6, ?val7);", mySqlConn)
                            ' The association insert writes the constant '1' into `table` and '0'
                            ' as the administration fee.
                            cmd.Parameters.AddWithValue("?val1", rueckgabe.ktoKunde.intKundennummer) 'Kundennummer
                            ' Integer division with / yields a Double in VB, so 1450 cents is
                            ' stored as 14.5.
                            cmd.Parameters.AddWithValue("?val2", betrag / 100) 'Betrag
                            cmd.Parameters.AddWithValue("?val3", Banking.UmlauteErsetzen(formQuellbank.txtVerwendungszweck.Text)) 'Verwendungszweck
                            cmd.Parameters.AddWithValue("?val4", IIf(rueckgabe.blnSuccess = True, "1", "0")) 'Erfolg
                            cmd.Parameters.AddWithValue("?val5", rueckgabe.strErrorMessage) 'Fehlermeldung
                            'Methode, realkonto, Zusatzbeitrag, Zielkonto:
                            cmd.Parameters.AddWithValue("?val6", rueckgabe.ktoKunde.intZusatzbeitrag / 100) 'Beitrag
                            ' The `zielkonto` column receives the source account description
                            ' (holder, account or IBAN, bank code or BIC), not the customer's
                            ' account.
                            cmd.Parameters.AddWithValue("?val7", quellkonto.strInhaber & " (Konto " & quellkonto.strKontonummer & " bei BLZ " & quellkonto.strBLZ & ")") 'Pendant des selektierten Konto-Raw-Strings
                            cmd.Parameters.AddWithValue("?val8", IIf(formQuellbank.cmbVerfahren.SelectedIndex = 0, "SEPA", "DTA"))
                            ' The `realkonto` column receives the customer's account, labelled as
                            ' IBAN/BIC for SEPA and as Kto/BLZ for DTA.
                            cmd.Parameters.AddWithValue("?val9", IIf(formQuellbank.cmbVerfahren.SelectedIndex = 0, "IBAN: " & rueckgabe.ktoKunde.strKontonummer & ", BIC: " & rueckgabe.ktoKunde.strBLZ, "Kto: " & rueckgabe.ktoKunde.strKontonummer & ", BLZ: " & rueckgabe.ktoKunde.strBLZ))
                            cmd.ExecuteNonQuery()

                            ' The id of the booking just inserted is read from the same command.
                            ' The note below refers to it as "#BUCHUNG" followed by the id, e.g.
                            ' "#BUCHUNG42".
                            Dim intBuchungID As Long = cmd.LastInsertedId 'Letzte ID (Buchung) holen, für Notizmodul

                            'SEPA-Mandat speichern
                            If formQuellbank.cmbVerfahren.SelectedIndex = 0 And rueckgabe.blnSuccess Then
                                ' Stores the customer number together with the IBAN used. With
                                ' REPLACE, a row that clashes on a unique key is overwritten
                                ' instead of duplicated.
                                cmd = New MySqlCommand("REPLACE INTO buchungen_mandate VALUES (?val1, ?val2)", mySqlConn)
                                cmd.Parameters.AddWithValue("?val1", rueckgabe.ktoKunde.intKundennummer)
                                cmd.Parameters.AddWithValue("?val2", rueckgabe.ktoKunde.strKontonummer)
                                cmd.ExecuteNonQuery()
                            End If

                            'Notiz anlegen für Notizmodul 
                            If blnNotizAnlegen = True Then
                                ' Notes are written with type '97' and the current time. Their
                                ' `table` value is the tableID worked out before the dialog.
                                cmd = New MySqlCommand("INSERT INTO notizen (`id`, `table`, `fremdschluessel`, `zeitpunkt`, `notiz`, `beschreibung`, `typ`) VALUES ('0', ?val1, ?val2, NOW(), ?val3, ?val4, '97')", mySqlConn)
                                cmd.Parameters.AddWithValue("?val1", CStr(tableID))
                                cmd.Parameters.AddWithValue("?val2", CStr(rueckgabe.ktoKunde.intKundennummer))
                                ' The description reads amount in euros plus purpose, e.g. "14.5
                                ' EUR - Beitrag".
                                cmd.Parameters.AddWithValue("?val3", "#BUCHUNG" & intBuchungID)
                                cmd.Parameters.AddWithValue("?val4", rueckgabe.ktoKunde.intBetrag / 100 & " EUR - " & Banking.UmlauteErsetzen(formQuellbank.txtVerwendungszweck.Text))
                                cmd.ExecuteNonQuery()
                            End If
                        Next
                    End If

                    'Versicherungskonto erstellen
                    If table.StartsWith("versicherung") Then
                        ' Insured-person branch: it mirrors the association branch, but with its
                        ' own fee handling and with the purpose taken from the target account.
                        Dim zeile As DataGridViewRow = dgView.SelectedRows(0)
                        Dim zielkonto As New Banking.Konto

                        zielkonto.intKundennummer = CLng(zeile.Cells("id").Value)
                        zielkonto.strInhaber = Banking.UmlauteErsetzen(zeile.Cells("bank_inhaber").Value.ToString)
                        If zielkonto.strInhaber.Length > 27 Then zielkonto.strInhaber = zielkonto.strInhaber.Substring(0, 27)
                        ' The amount is converted from the dialog text again and includes the
                        ' administration fee added earlier. For 16 it becomes 1600 cents.
                        zielkonto.intBetrag = CInt(formQuellbank.txtBetrag.Text * 100)
                        ' The administration fee is stored separately in cents, e.g. 1.5 gives
                        ' 150. It is written back in euros as `verwaltungsgebuehr`.
                        zielkonto.intVerwaltungsgebühr = CLng(zeile.Cells("verwaltungsgebuehr").Value * 100)
                        zielkonto.strVerwendungszweck = Banking.UmlauteErsetzen(formQuellbank.txtVerwendungszweck.Text)
                        zielkonto.intZusatzbeitrag = CInt(zeile.Cells("zusatzbeitrag").Value * 100)

                        ' A notification date from the grid is copied only when the cell is not
                        ' DBNull; otherwise the field is cleared.
                        If Not zeile.Cells("sepa_unterrichtung").Value Is DBNull.Value Then
                            'As Datetime? für Invalid-Datum-Exception
                            zielkonto.dtBenachrichtigungdatum = CType(zeile.Cells("sepa_unterrichtung").Value, DateTime?)
                        Else
                            zielkonto.dtBenachrichtigungdatum = Nothing
                        End If

                        ' Same SEPA/DTAUS account conversion and FRST/RCUR choice as in the
                        ' association branch.
                        If formQuellbank.cmbVerfahren.SelectedIndex = 0 Then 'SEPA
                            'BLZ --> BIC, Kontonummer --> IBAN
                            zielkonto.strKontonummer = Banking.KtoBLZtoIBAN(CStr(zeile.Cells("bank_konto").Value), CStr(zeile.Cells("bank_blz").Value))
                            zielkonto.strBLZ = Banking.BLZtoBIC(CStr(zeile.Cells("bank_blz").Value), mySqlConn)

                            'Prüfen, ob bereits abgebucht wurde
                            If PrüfeObBereitsAbgebucht(zielkonto, mySqlConn) Then
                                zielkonto.sAbbuchungsSequenz = SEPA.SequenceType1Code.RCUR 'Bereits abgebucht
                            Else
                                zielkonto.sAbbuchungsSequenz = SEPA.SequenceType1Code.FRST 'Noch nie abgebucht
                            End If
                        Else
                            'Zielkonto = Mitgliedskonto
                            zielkonto.strKontonummer = CStr(zeile.Cells("bank_konto").Value)
                            zielkonto.strBLZ = CStr(zeile.Cells("bank_blz").Value)
                        End If

                        'Einzufügen, damit die Daten im portierbaren Format für die DTAUS-Erzeugung vorliegen
                        kontoList.Add(zielkonto)

                        ' Generation failure or a Nothing result aborts before any insert, exactly
                        ' as in the association branch.
                        Dim dtausList As List(Of Banking.KontoFeedback)
                        Try
                            If formQuellbank.cmbVerfahren.SelectedIndex = 0 Then 'Spezifizierte Vorlage für Lastschriften "SEPA-Format" 
                                'Lastschriftdaten erstellen
                                dtausList = Banking.toSEPAXML(quellkonto, kontoList)
                            Else
                                dtausList = Banking.toDTAUS(quellkonto, kontoList)
                            End If
                        Catch ex As Exception
                            SysInfo.AddMessage("Es ist ein Fehler beim Erzeugen der Buchungs-Datei aufgetreten:" & vbNewLine & vbNewLine & ex.Message, Globales.FehlerStatus.Fehler, "")
                            Exit Sub
                        End Try

                        If dtausList Is Nothing Then
                            SysInfo.AddMessage("Buchungs-Dateierzeugung abgebrochen.", Globales.FehlerStatus.Fehler, "")
                            Exit Sub
                        End If

                        'Frage, ob Notiz angelegt werden soll
                        Dim blnNotizAnlegen As Boolean = False
                        If Globales.blnPermissions(0) = True Then
                            If MsgBox("NOAH kann nun zu diesem Eintrag eine Notiz mit dem Betrag und Verwendungszweck in der Gruppe 'Lastschriften' des Notizmoduls anlegen." & vbNewLine & _
                               "Möchten Sie dies tun?", MsgBoxStyle.YesNo, "Das Notizmodul ist aktiviert!") = MsgBoxResult.Yes Then blnNotizAnlegen = True
                        End If

                        ' The loop writes the same three kinds of rows as in the association
                        ' branch, with `table` set to '2'.
                        For Each rueckgabe As Banking.KontoFeedback In dtausList

                            '`datum` darf auf keinen Fall mitgesendet werden --> MySQL-Automatismen für Datum. Sonst: "Falscher DateTime-Wert"-Exception

                            cmd = New MySqlCommand("INSERT INTO `buchungen` (`id`, `table`, `fremdschluessel`, `betrag`, `verwendungszweck`, `erfolgreich`, `fehlermeldung`, `datum`, `methode`, `realkonto`, `verwaltungsgebuehr`, `zusatzbeitrag`, `zielkonto`)VALUES ('0', '2', ?val1, ?val2, ?val3, ?val4, ?val5, current_date(), ?val9, ?val10, ?val6, ?val7, ?val8);", mySqlConn)
                            ' Unlike the association insert, these parameters read amount, purpose
                            ' and fee from the feedback's own target account.
                            cmd.Parameters.AddWithValue("?val1", rueckgabe.ktoKunde.intKundennummer) 'Kundennummer
                            ' Cents back to euros, e.g. 1600 / 100 gives 16.
                            cmd.Parameters.AddWithValue("?val2", rueckgabe.ktoKunde.intBetrag / 100) 'Betrag
                            cmd.Parameters.AddWithValue("?val3", Banking.UmlauteErsetzen(rueckgabe.ktoKunde.strVerwendungszweck)) 'Verwendungszweck
                            cmd.Parameters.AddWithValue("?val4", IIf(rueckgabe.blnSuccess = True, "1", "0")) 'Erfolg
                            cmd.Parameters.AddWithValue("?val5", rueckgabe.strErrorMessage) 'Fehlermeldung
                            ' The fee comes from the grid row, e.g. 150 cents stored as 1.5.
                            cmd.Parameters.AddWithValue("?val6", rueckgabe.ktoKunde.intVerwaltungsgebühr / 100) 'Verwaltungsgebühr
                            cmd.Parameters.AddWithValue("?val7", rueckgabe.ktoKunde.intZusatzbeitrag / 100) 'Zusatzbeitrag
                            cmd.Parameters.AddWithValue("?val8", quellkonto.strInhaber & " (Konto " & quellkonto.strKontonummer & " bei BLZ " & quellkonto.strBLZ & ")") 'Pendant des selektierten Konto-Raw-Strings
                            cmd.Parameters.AddWithValue("?val9", IIf(formQuellbank.cmbVerfahren.SelectedIndex = 0, "SEPA", "DTA"))
                            cmd.Parameters.AddWithValue("?val10", IIf(formQuellbank.cmbVerfahren.SelectedIndex = 0, "IBAN: " & rueckgabe.ktoKunde.strKontonummer & ", BIC: " & rueckgabe.ktoKunde.strBLZ, "Kto: " & rueckgabe.ktoKunde.strKontonummer & ", BLZ: " & rueckgabe.ktoKunde.strBLZ))
                            cmd.ExecuteNonQuery()

                            Dim intBuchungID As Long = cmd.LastInsertedId 'Letzte ID (Buchung) holen, für Notizmodul

                            'SEPA-Mandat speichern
                            If formQuellbank.cmbVerfahren.SelectedIndex = 0 And rueckgabe.blnSuccess Then
                                ' The mandate row is written only for successful SEPA entries and
                                ' keyed by customer number.
                                cmd = New MySqlCommand("REPLACE INTO buchungen_mandate VALUES (?val1, ?val2)", mySqlConn)
                                cmd.Parameters.AddWithValue("?val1", rueckgabe.ktoKunde.intKundennummer)
                                cmd.Parameters.AddWithValue("?val2", rueckgabe.ktoKunde.strKontonummer)
                                cmd.ExecuteNonQuery()
                            End If

                            'Notiz anlegen für Notizmodul 
                            If blnNotizAnlegen = True Then
                                ' The note links to the booking through the id read just above.
                                cmd = New MySqlCommand("INSERT INTO notizen (`id`, `table`, `fremdschluessel`, `zeitpunkt`, `notiz`, `beschreibung`, `typ`) VALUES ('0', ?val1, ?val2, NOW(), ?val3, ?val4, '97')", mySqlConn)
                                cmd.Parameters.AddWithValue("?val1", CStr(tableID))
                                cmd.Parameters.AddWithValue("?val2", CStr(rueckgabe.ktoKunde.intKundennummer))
                                cmd.Parameters.AddWithValue("?val3", "#BUCHUNG" & intBuchungID)
                                cmd.Parameters.AddWithValue("?val4", rueckgabe.ktoKunde.intBetrag / 100 & " EUR - " & Banking.UmlauteErsetzen(rueckgabe.ktoKunde.strVerwendungszweck))
                                cmd.ExecuteNonQuery()
                            End If

                        Next

                    End If

                    ' Shown after either branch, and also when the table prefix matched neither.
                    ' For SEPA the message gives the next booking dates:
                    ' GetNextBookingDateFromToday(True) for first debits and False for recurring
                    ' ones.
                    If formQuellbank.cmbVerfahren.SelectedIndex = 0 Then
                        SysInfo.AddMessage("Die SEPA-Datei wurde erfolgreich erzeugt. Eine detaillierte Erfolgs-/Fehlerbeschreibung finden Sie kundenbezogen im Buchungsverlauf." & vbNewLine & vbNewLine & "Die SEPA-Buchungen werden an folgenden Tagen durchgeführt:" & vbNewLine & "Erstlastschriften: " & Banking.GetNextBookingDateFromToday(True).ToShortDateString & vbNewLine & "Folgelastschriften:" & Banking.GetNextBookingDateFromToday(False).ToShortDateString, Globales.FehlerStatus.Warnung, "")
                    Else
                        SysInfo.AddMessage("Die DTA-Datei wurde erfolgreich erzeugt. Eine detaillierte Erfolgs-/Fehlerbeschreibung finden Sie kundenbezogen im Buchungsverlauf", Globales.FehlerStatus.Warnung, "")
                    End If

                    ' The system log records the purpose text as entered in the dialog.
                    Settings.SystemLogEntry("Einzelbuchung '" & formQuellbank.txtVerwendungszweck.Text & "' durchgeführt, Buchungs-Datei erzeugt")

                Else
                    ' Reached when the chosen account id returned no row. No file is generated and
                    ' no booking is stored.
                    SysInfo.AddMessage("Datenbankfehler: Kann Verbandskontodaten nicht lesen.", Globales.FehlerStatus.Fehler, "")
                End If

                ' The view is reset after a confirmed dialog whether or not the account read
                ' succeeded. Other grids and filter panels are hidden before the booking view is
                ' opened.
                dgBuchungen.Visible = False
                pnlFilters2.Visible = False
                dgMailing.Visible = False
                pnlFilters3.Visible = False

                ' Opens the booking view so the newly written `buchungen` rows can be seen.
                BuchungsAnsicht(btnBuchungsAnsicht, Nothing)

            End If

            ' The connection is closed here on normal completion. The Finally closes it again,
            ' which covers every path that leaves early.
            mySqlConn.Close()

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in EinzelBuchung() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        Finally
            ' Runs on every exit from the Try, including the Exit Sub branches and exceptions.
            mySqlConn.Close()
        End Try
    End Sub

#End Region

End Class
