' Runs a bulk direct-debit booking for the customers shown in the main grid. The user picks a
' creditor account and SEPA or DTA in a frmQuellbank dialog. The visible grid rows are then turned
' into Banking.Konto entries, and Banking.toSEPAXML or Banking.toDTAUS builds the bank file from
' them. Each returned feedback entry is written to buchungen, successful SEPA entries update
' buchungen_mandate, and, if chosen, a note carrying the new booking id goes into notizen. The
' text of strCurrentlySelected before its first underscore selects the "verband" or "versicherung"
' branch, which differ in how amounts and purpose text are built. All work runs over one
' connection, and each data reader must be closed before the next command runs on it.
Imports MySql.Data.MySqlClient
Imports NOAH.Globales
Imports NOAH.Governikus

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports every failure through SysInfo.AddMessage rather than rethrowing. Each inner Exit Sub
    ''' leaves before any booking, mandate or note row is written.
    ''' </summary>
    Private Sub Massenbuchung(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMassenbuchung.Click
        ' This one connection is shared by every query in the method and by the Banking
        ' lookups that receive it; Finally closes it on every way out.
        Dim DBCon As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try

            ' Gruppenart is the text before the first underscore, e.g. "versicherung_3" gives
            ' "versicherung"; it chooses between the two booking branches below.
            Dim Gruppenart As String = strCurrentlySelected.Split("_").First

            'SEPA/DTA-Datum lesen
            Dim ziel As New frmQuellbank
            DBCon.Open()
            ' Tabelle Konten lesen und im Zielformular ze.cmb_Banken füllen
            Dim SQuery As New MySqlCommand("SELECT T1.`id`, T1.`bank_institut`, T1.`bezeichnung`, T2.`name` FROM `konten` T1, `verbaende` T2 WHERE T2.id = T1.verband_id ORDER BY T1.`id` ASC", DBCon)
            ' The join keeps only konten rows whose verband_id matches a verbaende row, ordered by
            ' id, and these are the only accounts offered in the dialog.
            Dim DBReader As MySqlDataReader = SQuery.ExecuteReader
            ' Die Konto-ids in der Reihenfolge der Einträge
            Dim kontoIDs As New List(Of Integer)

            ' Each row adds one combo entry and its id in the same step, so cmbBanken index i and
            ' kontoIDs(i) always refer to the same account.
            While DBReader.Read = True
                ziel.cmbBanken.Items.Add(DBReader.Item("name") & " - " & DBReader.Item("bezeichnung") & " - " & DBReader.Item("bank_institut"))
                kontoIDs.Add(DBReader.Item("id"))
            End While
            ' MySQL Connector/NET allows only one open reader per connection, so the reader is
            ' closed before any further command runs on DBCon.
            DBReader.Close()
            Try
                ' With no rows read the combo is empty, and setting index 0 throws
                ' ArgumentOutOfRangeException; that exception serves as the no-account test, and
                ' Exit Sub leaves before the dialog opens.
                ziel.cmbBanken.SelectedIndex = 0
            Catch ex As ArgumentOutOfRangeException
                SysInfo.AddMessage("Sie haben noch für keine Mitgliedergruppe ein Bankkonto angelegt, auf das die Lastschriften gebucht werden sollen.", FehlerStatus.Fehler, "")
                Exit Sub
            End Try

            ' tableID is 1 for "verband", 3 for "versicherung" and stays 0 otherwise. It only
            ' feeds the `table` column of the notes, while the buchungen rows get the fixed values
            ' '1' or '2' per branch.
            Dim tableID As Integer = 0

            If strCurrentlySelected.StartsWith("verband") Then
                tableID = 1
            ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                tableID = 3
            End If

            ' Diese Elemente sollen nicht angezeigt werden
            ziel.lblBetrag.Enabled = False
            ' Each customer pays their own amount, so the single amount field is disabled and just
            ' shows "div".
            ziel.txtBetrag.Enabled = False
            ziel.txtBetrag.Text = "div"
            ziel.lblBetrag2.Enabled = False
            ' The purpose text is editable only for "verband", because that branch uses the dialog
            ' text for every customer, whereas "versicherung" takes it from each row's
            ' verwendungszweck column.
            ziel.txtVerwendungszweck.Enabled = Gruppenart.StartsWith("verband")
            ziel.lblVerwendungszweck.Enabled = Gruppenart.StartsWith("verband")

            ' Any result other than OK skips generation and goes straight to closing the
            ' connection.
            If ziel.ShowDialog = Windows.Forms.DialogResult.OK Then
                StartLoading("Generieren...")

                ' The id of the chosen entry, read with it above; konten ids may have gaps.
                Dim iKonto As Integer = kontoIDs(ziel.cmbBanken.SelectedIndex)

                Dim iTyp As Integer
                ' iTyp is the text after the last underscore, e.g. "verband_2" gives 2; CInt
                ' throws if that part is not numeric, and the outer Catch then reports it.
                iTyp = CInt(strCurrentlySelected.Split("_").Last)

#Region "Bankdaten des Hauptkontos"
                ' Reads the creditor's own account. If no row comes back, the Else near the end
                ' reports a database error and no file is generated.
                SQuery = New MySqlCommand("SELECT `bank_konto`, `bank_inhaber`, `bank_blz`, `sepa_idnummer` FROM `konten` WHERE `id` = '" & iKonto & "'", DBCon)

                DBReader = SQuery.ExecuteReader

                If DBReader.Read = True Then

                    ' bank_konto and bank_blz are assigned straight to String, so a NULL there
                    ' raises InvalidCastException into the outer Catch. bank_inhaber and
                    ' sepa_idnummer go through ToString, which turns NULL into an empty string.
                    Dim KontoNummer As String = DBReader.Item("bank_konto")
                    Dim sBLZ As String = DBReader.Item("bank_blz")
                    Dim sKontoInhaber As String = (DBReader.Item("bank_inhaber")).ToString
                    Dim sGläubiger As String = (DBReader.Item("sepa_idnummer")).ToString
                    ' Closed before Banking.BLZtoBIC receives DBCon and before any insert runs on
                    ' the same connection.
                    DBReader.Close()

                    Dim FirmenKonto As New Banking.Konto

                    ' UmlauteErsetzen is applied here, and below to every customer name and
                    ' purpose text, before the values reach the bank file.
                    FirmenKonto.strInhaber = Banking.UmlauteErsetzen(sKontoInhaber)
                    FirmenKonto.strGläubigernummer = sGläubiger

                    ' Index 0 of cmbVerfahren is SEPA and anything else is DTA. For SEPA, strBLZ
                    ' and strKontonummer hold the BIC and IBAN instead of BLZ and account number.
                    If ziel.cmbVerfahren.SelectedIndex = 0 Then
                        FirmenKonto.strBLZ = Banking.BLZtoBIC(sBLZ, DBCon)
                        FirmenKonto.strKontonummer = Banking.KtoBLZtoIBAN(KontoNummer, sBLZ)
                    Else
                        FirmenKonto.strBLZ = sBLZ
                        FirmenKonto.strKontonummer = KontoNummer
                    End If
#End Region

                    ' Collects one Konto per visible grid row; either branch fills it and hands
                    ' the whole list to the generator.
                    Dim KundenKonten As New List(Of Banking.Konto)

                    If Gruppenart.StartsWith("verband") Then
#Region "Daten der Kunden für SEPA oder DTA aufbereiten (Tabelle 1+2)"
                        Dim KundenKonto As Banking.Konto

                        ' Only rows visible in dgView are booked, so hidden rows get no debit, no
                        ' booking row and no note.
                        For Each zeile As DataGridViewRow In dgView.Rows
                            If zeile.Visible Then
                                KundenKonto = New Banking.Konto
                                KundenKonto.intKundennummer = zeile.Cells("id").Value

                                KundenKonto.strInhaber = Banking.UmlauteErsetzen(zeile.Cells("bank_inhaber").Value.ToString)
                                ' Holder names longer than 27 characters are cut to their first
                                ' 27, e.g. a 30-character name loses its last 3.
                                If KundenKonto.strInhaber.Length > 27 Then KundenKonto.strInhaber = KundenKonto.strInhaber.Substring(0, 27)
                                ' Amounts are kept in whole cents. Beitrag and zusatzbeitrag are
                                ' each converted with CInt before adding, so 12.50 and 2.00 give
                                ' 1250 + 200 = 1450, and intZusatzbeitrag keeps the 200
                                ' separately. CInt rounds halves to even, so 12.345 gives 1234.
                                KundenKonto.intBetrag = CInt(zeile.Cells("beitrag").Value * 100) + CInt(zeile.Cells("zusatzbeitrag").Value * 100)
                                KundenKonto.intZusatzbeitrag = zeile.Cells("zusatzbeitrag").Value * 100
                                ' Verband bookings carry no administration fee, matching the '0'
                                ' written into verwaltungsgebuehr by the verband insert.
                                KundenKonto.intVerwaltungsgebühr = 0
                                KundenKonto.strVerwendungszweck = Banking.UmlauteErsetzen(ziel.txtVerwendungszweck.Text)

                                ' A NULL sepa_unterrichtung leaves the notification date as
                                ' Nothing; otherwise the cell is cast to a nullable Date.
                                If zeile.Cells("sepa_unterrichtung").Value IsNot DBNull.Value Then
                                    KundenKonto.dtBenachrichtigungdatum = CType(zeile.Cells("sepa_unterrichtung").Value, Date?)
                                Else
                                    KundenKonto.dtBenachrichtigungdatum = Nothing
                                End If

                                ' For SEPA the customer's account number and BLZ become IBAN and
                                ' BIC, stored in strKontonummer and strBLZ in the same way as for
                                ' FirmenKonto.
                                If ziel.cmbVerfahren.SelectedIndex = 0 Then ' SEPA
                                    ' KONTONUMMER UND BLZ BENÖTIGEN ALS IBAN/BIC, BIC DURCH SUCHE IN MITGLIEDERDATENBANK SUCHEN!
                                    KundenKonto.strKontonummer = Banking.KtoBLZtoIBAN(zeile.Cells("bank_konto").Value, zeile.Cells("bank_blz").Value)
                                    KundenKonto.strBLZ = Banking.BLZtoBIC(zeile.Cells("bank_blz").Value, DBCon) ' SEARCH FOR IT IN KONTO TABLE

                                    ' Check, ob bereits abgebucht wurde und somit ein RCUR/FRST Typ vorliegen muss. NUR FÜR SEPAe NÖTIG!
                                    If PrüfeObBereitsAbgebucht(KundenKonto, DBCon) Then
                                        ' RCUR when PrüfeObBereitsAbgebucht returns True for this
                                        ' account, FRST otherwise; DTA entries leave
                                        ' sAbbuchungsSequenz unset.
                                        KundenKonto.sAbbuchungsSequenz = SEPA.SequenceType1Code.RCUR
                                    Else
                                        KundenKonto.sAbbuchungsSequenz = SEPA.SequenceType1Code.FRST
                                    End If
                                Else ' DTA
                                    ' DTA keeps the raw account number and BLZ from the grid.
                                    KundenKonto.strKontonummer = zeile.Cells("bank_konto").Value
                                    KundenKonto.strBLZ = zeile.Cells("bank_blz").Value
                                End If

                                ' Added only after all fields are set, so the generator receives
                                ' one complete entry per visible row.
                                KundenKonten.Add(KundenKonto)

                                ' Jedes Konto wird durchlaufen, sodass will, dass alle Elemente gelesen werden (bzgl. Error-Messaging)
                            End If
                        Next


                        Dim aBuchungen As List(Of Banking.KontoFeedback)
                        Try
                            ' Index 0 again selects SEPA. Each returned KontoFeedback carries
                            ' ktoKunde, blnSuccess and strErrorMessage, which drive every write
                            ' below.
                            If ziel.cmbVerfahren.SelectedIndex = 0 Then
                                aBuchungen = Banking.toSEPAXML(FirmenKonto, KundenKonten)
                            Else
                                aBuchungen = Banking.toDTAUS(FirmenKonto, KundenKonten)
                            End If
                        Catch ex As Exception
                            ' A generator exception is shown with its message and ends the run
                            ' before anything is written to the database.
                            SysInfo.AddMessage("Es ist ein Fehler beim Erzeugen der Buchungs-Datei aufgetreten:" & vbNewLine & vbNewLine & ex.Message, FehlerStatus.Fehler, "")
                            Exit Sub
                        End Try


                        ' SEPA-Dateierzeugung aufgehoben, Benutzer nicht erfolgreich
                        If aBuchungen Is Nothing Then
                            SysInfo.AddMessage("Buchungs-Dateierzeugung abgebrochen.", FehlerStatus.Fehler, "")
                            Exit Sub
                        End If

                        ' Meldungen generieren für alle erfolgreichen Buchungsdurchläufe!
                        Dim blnNotizAnlegen As Boolean = False
                        ' Asked only when blnPermissions(0) is set, once per run; the answer
                        ' applies to every booking in the loop.
                        If blnPermissions(0) Then
                            blnNotizAnlegen = MsgBox("NOAH kann nun zu jedem Eintrag eine Notiz mit dem Betrag und Verwendungszweck in der Gruppe 'Lastschriften' des Notizmoduls anlegen." & vbNewLine & "Möchten Sie dies tun?", MsgBoxStyle.YesNo, "Das Notizmodul ist aktiviert!") = vbYes
                        End If

                        ' Each feedback entry yields one buchungen row whether it succeeded or
                        ' not: erfolgreich holds "1" or "0", and fehlermeldung holds the
                        ' generator's text.
                        For Each Buchung In aBuchungen
                            '' BUCHUNG EINTRAGEN!
                            SQuery = New MySqlCommand("INSERT INTO `buchungen` (`id`, `table`, `fremdschluessel`, `betrag`, `verwendungszweck`, `erfolgreich`, `fehlermeldung`, `datum`, `methode`, `realkonto`, `verwaltungsgebuehr`, `zusatzbeitrag`, `zielkonto`)VALUES ('0', '1', ?val1, ?val2, ?val3, ?val4, ?val5, current_date(), ?val8, ?val9, '0', ?val6, ?val7);", DBCon)
                            SQuery.Parameters.AddWithValue("?val1", Buchung.ktoKunde.intKundennummer)
                            ' The / operator returns a Double, so 1450 cents is stored as 14.5
                            ' euros.
                            SQuery.Parameters.AddWithValue("?val2", Buchung.ktoKunde.intBetrag / 100)
                            SQuery.Parameters.AddWithValue("?val3", Banking.UmlauteErsetzen(ziel.txtVerwendungszweck.Text))
                            SQuery.Parameters.AddWithValue("?val4", IIf(Buchung.blnSuccess, "1", "0"))
                            SQuery.Parameters.AddWithValue("?val5", Buchung.strErrorMessage)
                            SQuery.Parameters.AddWithValue("?val6", Buchung.ktoKunde.intZusatzbeitrag / 100)
                            ' For SEPA the labels say Konto and BLZ but carry FirmenKonto's IBAN
                            ' and BIC, since those fields were reused above.
                            SQuery.Parameters.AddWithValue("?val7", FirmenKonto.strInhaber & " (Konto " & FirmenKonto.strKontonummer & " bei BLZ " & FirmenKonto.strBLZ & ")")
                            SQuery.Parameters.AddWithValue("?val8", IIf(ziel.cmbVerfahren.SelectedIndex = 0, "SEPA", "DTA"))
                            SQuery.Parameters.AddWithValue("?val9", IIf(ziel.cmbVerfahren.SelectedIndex = 0, "IBAN: " & Buchung.ktoKunde.strKontonummer & ", BIC: " & Buchung.ktoKunde.strBLZ, "Kto: " & Buchung.ktoKunde.strKontonummer & ", BLZ: " & Buchung.ktoKunde.strBLZ))
                            SQuery.ExecuteNonQuery()
                            ' Read before SQuery is replaced by the next command, because
                            ' LastInsertedId belongs to this command object.
                            Dim BuchungsID As Long = SQuery.LastInsertedId

                            ' EIntragung der Mandatsdaten bei erfolgreicher abgebucht. NUR FÜR SEPA! A
                            If ziel.cmbVerfahren.SelectedIndex = 0 And Buchung.blnSuccess Then
                                SQuery = New MySqlCommand("REPLACE INTO buchungen_mandate VALUES (?val1, ?val2)", DBCon)
                                SQuery.Parameters.AddWithValue("?val1", Buchung.ktoKunde.intKundennummer)
                                SQuery.Parameters.AddWithValue("?val2", Buchung.ktoKunde.strKontonummer)
                                SQuery.ExecuteNonQuery()
                            End If

                            ' Meldung in Notizfeld eintragen! (auch bei fehlgeschlagenen)
                            If blnNotizAnlegen Then
                                ' The note is tied to the customer through tableID and the
                                ' customer number, and its text carries the booking id.
                                SQuery = New MySqlCommand("INSERT INTO notizen (`id`, `table`, `fremdschluessel`, `zeitpunkt`, `notiz`, `beschreibung`, `typ`) VALUES ('0', ?val1, ?val2, NOW(), ?val3, ?val4, '97')", DBCon)
                                SQuery.Parameters.AddWithValue("?val1", tableID)
                                SQuery.Parameters.AddWithValue("?val2", Buchung.ktoKunde.intKundennummer)
                                SQuery.Parameters.AddWithValue("?val3", "#BUCHUNG" & BuchungsID)
                                ' & binds looser than /, so the amount is converted to text first
                                ' using the current culture; 1450 cents gives "14.5 EUR - " or
                                ' "14,5 EUR - ".
                                SQuery.Parameters.AddWithValue("?val4", Buchung.ktoKunde.intBetrag / 100 & " EUR - " & Banking.UmlauteErsetzen(ziel.txtVerwendungszweck.Text))
                                SQuery.ExecuteNonQuery()
                            End If

                        Next

#End Region

                    ElseIf Gruppenart.StartsWith("versicherung") Then
#Region "Daten der Kunden für SEPA oder DTA aufbereiten (Tabelle 3)"
                        Dim KundenKonto As Banking.Konto

                        For Each zeile As DataGridViewRow In dgView.Rows
                            If zeile.Visible Then
                                KundenKonto = New Banking.Konto
                                KundenKonto.intKundennummer = zeile.Cells("id").Value

                                KundenKonto.strInhaber = Banking.UmlauteErsetzen(zeile.Cells("bank_inhaber").Value.ToString)
                                If KundenKonto.strInhaber.Length > 27 Then KundenKonto.strInhaber = KundenKonto.strInhaber.Substring(0, 27)
                                ' Unlike the verband branch, the three values are added first and
                                ' multiplied once, and the administration fee is included; 10 +
                                ' 1.50 + 2 gives 13.5 * 100 = 1350 cents.
                                KundenKonto.intBetrag = (zeile.Cells("beitrag").Value + zeile.Cells("verwaltungsgebuehr").Value + +zeile.Cells("zusatzbeitrag").Value) * 100
                                KundenKonto.intVerwaltungsgebühr = zeile.Cells("verwaltungsgebuehr").Value * 100
                                ' The purpose text comes per row from the grid's verwendungszweck
                                ' column, not from the dialog.
                                KundenKonto.strVerwendungszweck = Banking.UmlauteErsetzen(zeile.Cells("verwendungszweck").Value)
                                KundenKonto.intZusatzbeitrag = zeile.Cells("zusatzbeitrag").Value * 100

                                If zeile.Cells("sepa_unterrichtung").Value IsNot DBNull.Value Then
                                    KundenKonto.dtBenachrichtigungdatum = CType(zeile.Cells("sepa_unterrichtung").Value, Date?)
                                Else
                                    KundenKonto.dtBenachrichtigungdatum = Nothing
                                End If

                                If ziel.cmbVerfahren.SelectedIndex = 0 Then ' SEPA
                                    ' KONTONUMMER UND BLZ BENÖTIGEN ALS IBAN/BIC, BIC DURCH SUCHE IN MITGLIEDERDATENBANK SUCHEN!
                                    KundenKonto.strKontonummer = Banking.KtoBLZtoIBAN(zeile.Cells("bank_konto").Value, zeile.Cells("bank_blz").Value)
                                    KundenKonto.strBLZ = Banking.BLZtoBIC(zeile.Cells("bank_blz").Value, DBCon) ' SEARCH FOR IT IN KONTO TABLE

                                    ' Check, ob bereits abgebucht wurde und somit ein RCUR/FRST Typ vorliegen muss. NUR FÜR SEPAe NÖTIG!
                                    If PrüfeObBereitsAbgebucht(KundenKonto, DBCon) Then
                                        KundenKonto.sAbbuchungsSequenz = SEPA.SequenceType1Code.RCUR
                                    Else
                                        KundenKonto.sAbbuchungsSequenz = SEPA.SequenceType1Code.FRST
                                    End If
                                Else ' DTA
                                    KundenKonto.strKontonummer = zeile.Cells("bank_konto").Value
                                    KundenKonto.strBLZ = zeile.Cells("bank_blz").Value
                                End If

                                KundenKonten.Add(KundenKonto)

                                ' Jedes Konto wird durchlaufen, sodass will, dass alle Elemente gelesen werden (bzgl. Error-Messaging)
                            End If
                        Next


                        Dim aBuchungen As List(Of Banking.KontoFeedback)
                        Try
                            If ziel.cmbVerfahren.SelectedIndex = 0 Then
                                aBuchungen = Banking.toSEPAXML(FirmenKonto, KundenKonten)
                            Else
                                aBuchungen = Banking.toDTAUS(FirmenKonto, KundenKonten)
                            End If
                        Catch ex As Exception
                            SysInfo.AddMessage("Es ist ein Fehler beim Erzeugen der Buchungs-Datei aufgetreten:" & vbNewLine & vbNewLine & ex.Message, FehlerStatus.Fehler, "")
                            Exit Sub
                        End Try


                        ' SEPA-Dateierzeugung aufgehoben, Benutzer nicht erfolgreich
                        If aBuchungen Is Nothing Then
                            SysInfo.AddMessage("Buchungs-Dateierzeugung abgebrochen.", FehlerStatus.Fehler, "")
                            Exit Sub
                        End If

                        ' Meldungen generieren für alle erfolgreichen Buchungsdurchläufe!
                        Dim blnNotizAnlegen As Boolean = False
                        If blnPermissions(0) Then
                            blnNotizAnlegen = MsgBox("NOAH kann nun zu jedem Eintrag eine Notiz mit dem Betrag und Verwendungszweck in der Gruppe 'Lastschriften' des Notizmoduls anlegen." & vbNewLine & "Möchten Sie dies tun?", MsgBoxStyle.YesNo, "Das Notizmodul ist aktiviert!") = vbYes
                        End If

                        ' Follows the same write sequence as the verband branch, but with table
                        ' '2', each row's own purpose text and its stored administration fee.
                        For Each Buchung In aBuchungen
                            '' BUCHUNG EINTRAGEN!
                            SQuery = New MySqlCommand("INSERT INTO `buchungen` (`id`, `table`, `fremdschluessel`, `betrag`, `verwendungszweck`, `erfolgreich`, `fehlermeldung`, `datum`, `methode`, `realkonto`, `verwaltungsgebuehr`, `zusatzbeitrag`, `zielkonto`)VALUES ('0', '2', ?val1, ?val2, ?val3, ?val4, ?val5, current_date(), ?val9, ?val10, ?val6, ?val7, ?val8);", DBCon)
                            SQuery.Parameters.AddWithValue("?val1", Buchung.ktoKunde.intKundennummer)
                            SQuery.Parameters.AddWithValue("?val2", Buchung.ktoKunde.intBetrag / 100)
                            SQuery.Parameters.AddWithValue("?val3", Banking.UmlauteErsetzen(Buchung.ktoKunde.strVerwendungszweck))
                            SQuery.Parameters.AddWithValue("?val4", IIf(Buchung.blnSuccess, "1", "0"))
                            SQuery.Parameters.AddWithValue("?val5", Buchung.strErrorMessage)
                            SQuery.Parameters.AddWithValue("?val6", Buchung.ktoKunde.intVerwaltungsgebühr / 100)
                            SQuery.Parameters.AddWithValue("?val7", Buchung.ktoKunde.intZusatzbeitrag / 100)
                            SQuery.Parameters.AddWithValue("?val8", FirmenKonto.strInhaber & " (Konto " & FirmenKonto.strKontonummer & " bei BLZ " & FirmenKonto.strBLZ & ")")
                            SQuery.Parameters.AddWithValue("?val9", IIf(ziel.cmbVerfahren.SelectedIndex = 0, "SEPA", "DTA"))
                            SQuery.Parameters.AddWithValue("?val10", IIf(ziel.cmbVerfahren.SelectedIndex = 0, "IBAN: " & Buchung.ktoKunde.strKontonummer & ", BIC: " & Buchung.ktoKunde.strBLZ, "Kto: " & Buchung.ktoKunde.strKontonummer & ", BLZ: " & Buchung.ktoKunde.strBLZ))
                            SQuery.ExecuteNonQuery()
                            Dim BuchungsID As Long = SQuery.LastInsertedId

                            ' EIntragung der Mandatsdaten bei erfolgreicher abgebucht. NUR FÜR SEPA! A
                            If ziel.cmbVerfahren.SelectedIndex = 0 And Buchung.blnSuccess Then
                                SQuery = New MySqlCommand("REPLACE INTO buchungen_mandate VALUES (?val1, ?val2)", DBCon)
                                SQuery.Parameters.AddWithValue("?val1", Buchung.ktoKunde.intKundennummer)
                                SQuery.Parameters.AddWithValue("?val2", Buchung.ktoKunde.strKontonummer)
                                SQuery.ExecuteNonQuery()
                            End If

                            ' Meldung in Notizfeld eintragen! (auch bei fehlgeschlagenen)
                            If blnNotizAnlegen Then
                                ' The note's table value is tableID, 3 here, while the booking row
                                ' above was written with '2'.
                                SQuery = New MySqlCommand("INSERT INTO notizen (`id`, `table`, `fremdschluessel`, `zeitpunkt`, `notiz`, `beschreibung`, `typ`) VALUES ('0', ?val1, ?val2, NOW(), ?val3, ?val4, '97')", DBCon)
                                SQuery.Parameters.AddWithValue("?val1", tableID)
                                SQuery.Parameters.AddWithValue("?val2", Buchung.ktoKunde.intKundennummer)
                                SQuery.Parameters.AddWithValue("?val3", "#BUCHUNG" & BuchungsID)
                                SQuery.Parameters.AddWithValue("?val4", Buchung.ktoKunde.intBetrag / 100 & " EUR - " & Banking.UmlauteErsetzen(Buchung.ktoKunde.strVerwendungszweck))
                                SQuery.ExecuteNonQuery()
                            End If

                        Next

#End Region
                    End If

                    ' For SEPA the message shows two dates: GetNextBookingDateFromToday(True)
                    ' under first debits and GetNextBookingDateFromToday(False) under recurring
                    ' debits.
                    If ziel.cmbVerfahren.SelectedIndex = 0 Then
                        SysInfo.AddMessage("Die SEPA-Datei wurde erfolgreich erzeugt. Eine detaillierte Erfolgs-/Fehlerbeschreibung finden Sie kundenbezogen im Buchungsverlauf." & vbNewLine & vbNewLine & "Die SEPA-Buchungen werden an folgenden Tagen durchgeführt:" & vbNewLine & "Erstlastschriften: " & Banking.GetNextBookingDateFromToday(True).ToShortDateString & vbNewLine & "Folgelastschriften:" & Banking.GetNextBookingDateFromToday(False).ToShortDateString, FehlerStatus.Warnung, "")
                    Else
                        SysInfo.AddMessage("Die DTA-Datei wurde erfolgreich erzeugt. Eine detaillierte Erfolgs-/Fehlerbeschreibung finden Sie kundenbezogen im Buchungsverlauf", FehlerStatus.Warnung, "")
                    End If
                    ' Logged once per run that got past reading the creditor account.
                    Settings.SystemLogEntry("Massenbuchung durchgeführt, Bank-Datei erzeugt")
                Else
                    ' Reached when the chosen konten id returns no row.
                    SysInfo.AddMessage("Datenbankfehler: Kann Verbandskontodaten nicht lesen.", FehlerStatus.Fehler, "")
                End If

                ' Kein Bereich angezeigt
                dgBuchungen.Visible = False
                pnlFilters2.Visible = False
                dgMailing.Visible = False
                pnlFilters3.Visible = False

                ' Called as if btnBuchungsAnsicht had been clicked, after the other views are
                ' hidden; this runs whether or not the creditor account was found.
                BuchungsAnsicht(btnBuchungsAnsicht, Nothing)
            End If
            DBCon.Close()

        Catch ex As Exception
            ' Any exception not handled inside, such as a database error or failed cast, ends here
            ' with its message and stack trace at Bug level. Inserts already executed by then stay
            ' in place, as they run without a transaction.
            SysInfo.AddMessage("Es ist ein Fehler in Massenbuchung() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        Finally
            DBCon.Close()
        End Try
    End Sub

End Class
