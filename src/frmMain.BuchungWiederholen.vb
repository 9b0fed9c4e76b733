' Retries failed direct-debit bookings from the bookings grid and keeps that grid's filter row
' lined up with its columns. Both retry handlers follow the same path. They list creditor accounts
' from konten joined with verbaende in a frmQuellbank dialog and load the chosen account. They
' then build Banking.Konto entries for the debtor rows, pass them to Banking.toSEPAXML or
' Banking.toDTAUS, and write each returned feedback back to buchungen and, on SEPA success, to
' buchungen_mandate. The context-menu handler selects the clicked row, which the single retry
' reads through SelectedRows(0), and the filter methods create and position one text box per grid
' column.
Imports MySql.Data.MySqlClient

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Retries the one booking in dgBuchungen.SelectedRows(0), which
    ''' RechtsklickSelektierenDGBUCHUNG sets before the menu opens. Every value of the debtor entry
    ''' comes from that grid row. Only the creditor account, the procedure (SEPA or DTAUS) and the
    ''' prefilled dialog fields come from the user.
    ''' </summary>
    Private Sub BuchungWiederholen(sender As System.Object, e As System.EventArgs) Handles btnBuchungWiederholen.Click
        ' Each handler builds its own connection from the form's shared settings. The Finally
        ' block below closes it on every exit path, including the Exit Sub after a file-generation
        ' error.
        Dim sqlconn As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            'Quellkonto (zu bebucht) auswählen
            Dim fBank As New frmQuellbank
            ' The connection must be open before the account list is read. The same open
            ' connection is later passed to Banking.BLZtoBIC and PrüfeObBereitsAbgebucht.
            sqlconn.Open()

            ' ORDER BY id keeps the combo entries in id order; each entry's id is kept in
            ' kontoIDs for the lookup after the dialog.
            Dim sql As New MySqlCommand("SELECT T1.`id`, T1.`bank_institut`, T1.`bezeichnung`, T2.`name`, T2.`jahresbeitrag` FROM `konten` T1, `verbaende` T2 WHERE T2.id = T1.verband_id ORDER BY T1.`id` ASC", sqlconn)

            ' A MySqlConnection allows only one open reader, so this reader is closed before any
            ' other command runs on sqlconn.
            Dim rSQL As MySqlDataReader = sql.ExecuteReader
            ' Die Konto-ids in der Reihenfolge der Einträge
            Dim kontoIDs As New List(Of Integer)

            While rSQL.Read
                fBank.cmbBanken.Items.Add(rSQL.Item("name") & " - " & rSQL.Item("bezeichnung") & " - " & rSQL.Item("bank_institut"))
                kontoIDs.Add(rSQL.Item("id"))
                ' Prefills the dialog amount with the selected row's betrag. It is written again
                ' on every pass, but the value does not change between passes.
                fBank.txtBetrag.Text = dgBuchungen.SelectedRows(0).Cells("betrag").Value
            End While
            rSQL.Close()

            ' Preselects the first account. If konten has no joined rows, setting index 0 on an
            ' empty combo throws, and the outer Catch reports it as a Bug message.
            fBank.cmbBanken.SelectedIndex = 0

            Dim konto As Banking.Konto

            fBank.txtVerwendungszweck.Enabled = True
            fBank.lblVerwendungszweck.Enabled = True
            ' The purpose text is prefilled from the grid and stays editable. The booking itself
            ' still takes its purpose from the grid row; the dialog text only appears in the log
            ' entry written at the end.
            fBank.txtVerwendungszweck.Text = dgBuchungen.SelectedRows(0).Cells("verwendungszweck").Value.ToString

            ' Cancelling the dialog skips all generation and database writes, but the grids are
            ' still hidden and the booking view routine is still called below.
            If fBank.ShowDialog() = Windows.Forms.DialogResult.OK Then


                Dim selected_id_verbandskonto As Integer
                ' The id of the chosen entry, read with it above; konten ids may have gaps.
                selected_id_verbandskonto = kontoIDs(fBank.cmbBanken.SelectedIndex)

                ' Selektierte Konto aus Datenbank abrufen
                sql = New MySqlCommand("SELECT `bank_konto`, `bank_inhaber`, `bank_blz`, `sepa_idnummer` FROM `konten` WHERE `id` = ?id", sqlconn)
                ' The id comes from kontoIDs at the chosen combo index, so the lookup hits the
                ' exact konten row that was listed.
                sql.Parameters.AddWithValue("?id", selected_id_verbandskonto)

                rSQL = sql.ExecuteReader

                ' No row for that id leads to the "Kann Verbandskontodaten nicht lesen" error
                ' message instead of generating a file.
                If rSQL.Read Then

                    StartLoading("Generieren...")

                    Dim konto_number, konto_blz, konto_inhaber, gläubiger As String

                    konto_number = rSQL.Item("bank_konto")
                    konto_blz = rSQL.Item("bank_blz")
                    konto_inhaber = rSQL.Item("bank_inhaber").ToString
                    gläubiger = rSQL.Item("sepa_idnummer").ToString

                    ' The reader must be closed here because Banking.BLZtoBIC below is handed the
                    ' same connection.
                    rSQL.Close()

                    ' konto is the creditor side of the file. Its fields are filled either in SEPA
                    ' form (BIC and IBAN) or in DTAUS form (BLZ and account number), depending on
                    ' the procedure chosen in the dialog.
                    konto = New Banking.Konto
                    konto.strInhaber = konto_inhaber
                    konto.strGläubigernummer = gläubiger

                    ' Index 0 of cmbVerfahren means SEPA; then strBLZ and strKontonummer hold BIC
                    ' and IBAN instead of BLZ and account number.
                    If fBank.cmbVerfahren.SelectedIndex = 0 Then
                        'SEPA
                        konto.strBLZ = Banking.BLZtoBIC(konto_blz, sqlconn)
                        konto.strKontonummer = Banking.KtoBLZtoIBAN(konto_number, konto_blz)
                    Else
                        konto.strBLZ = konto_blz
                        konto.strKontonummer = konto_number
                    End If

                    ' Kontoliste generieren, und die Beträge hinzufügen
                    Dim kontolist As List(Of Banking.Konto) = New List(Of Banking.Konto)
                    ' daten is the single debtor entry. The list passed to the generator therefore
                    ' holds exactly one element.
                    Dim daten As Banking.Konto
                    daten = New Banking.Konto
                    daten.intKundennummer = dgBuchungen.SelectedRows(0).Cells("fremdschluessel").Value

                    daten.strInhaber = dgBuchungen.SelectedRows(0).Cells("bank_inhaber").Value.ToString
                    ' Truncates the holder name to 27 characters; a 30-character name keeps its
                    ' first 27. Shorter names pass unchanged.
                    If daten.strInhaber.Length > 27 Then
                        daten.strInhaber = daten.strInhaber.Substring(0, 27)
                    End If
                    ' Scales the grid amount by 100, so a betrag of 12.50 becomes 1250 in
                    ' intBetrag.
                    daten.intBetrag = dgBuchungen.SelectedRows(0).Cells("betrag").Value * 100
                    daten.strVerwendungszweck = dgBuchungen.SelectedRows(0).Cells("verwendungszweck").Value.ToString
                    If fBank.cmbVerfahren.SelectedIndex = 0 Then
                        ' In SEPA mode the debtor's account number and BLZ from the grid are
                        ' converted to IBAN and BIC, the same way as for the creditor account
                        ' above.
                        daten.strKontonummer = Banking.KtoBLZtoIBAN(dgBuchungen.SelectedRows(0).Cells("bank_konto").Value, dgBuchungen.SelectedRows(0).Cells("bank_blz").Value)
                        daten.strBLZ = Banking.BLZtoBIC(dgBuchungen.SelectedRows(0).Cells("bank_blz").Value, sqlconn)
                        ' A debtor that PrüfeObBereitsAbgebucht reports as already debited gets
                        ' sequence type RCUR (recurring). Otherwise it gets FRST (first
                        ' collection).
                        If PrüfeObBereitsAbgebucht(daten, sqlconn) = True Then
                            daten.sAbbuchungsSequenz = SEPA.SequenceType1Code.RCUR
                        Else
                            daten.sAbbuchungsSequenz = SEPA.SequenceType1Code.FRST
                        End If
                    Else
                        daten.strKontonummer = dgBuchungen.SelectedRows(0).Cells("bank_konto").Value
                        daten.strBLZ = dgBuchungen.SelectedRows(0).Cells("bank_blz").Value
                    End If

                    ' A missing notification date (DBNull in the cell) is mapped to Nothing rather
                    ' than assigned directly, because DBNull cannot be converted to a date.
                    If Not dgBuchungen.SelectedRows(0).Cells("sepa_unterrichtung").Value Is DBNull.Value Then
                        daten.dtBenachrichtigungdatum = dgBuchungen.SelectedRows(0).Cells("sepa_unterrichtung").Value
                    Else
                        daten.dtBenachrichtigungdatum = Nothing
                    End If

                    ' Captures the buchungen id of the selected row. Every feedback entry is
                    ' written back to this one row.
                    Dim intTransaktionsID As Integer = dgBuchungen.SelectedRows(0).Cells("id").Value



                    kontolist.Add(daten)

                    Dim feedback As List(Of Banking.KontoFeedback)

                    ' Generation errors are caught here so that only a Fehler message is shown.
                    ' Exit Sub then leaves the handler, the outer Finally still closes the
                    ' connection, and the view refresh below is skipped.
                    Try
                        If fBank.cmbVerfahren.SelectedIndex = 0 Then
                            feedback = Banking.toSEPAXML(konto, kontolist)
                        Else
                            feedback = Banking.toDTAUS(konto, kontolist)
                        End If
                    Catch ex As Exception
                        SysInfo.AddMessage("Es ist ein Fehler beim Erzeugen der Buchungs-Datei aufgetreten:" & vbNewLine & vbNewLine & ex.Message, FehlerStatus.Fehler, "")
                        Exit Sub
                    End Try

                    ' Ergebnisse in Datenbank aktualisieren
                    For Each result As Banking.KontoFeedback In feedback
                        Dim sqlBuchung As New MySqlCommand("UPDATE `buchungen` SET `erfolgreich` = ?val4, `fehlermeldung` = ?val5, `datum` = current_date(), `zielkonto` = ?val6 WHERE `id` = ?id;", sqlconn)
                        sqlBuchung.Parameters.AddWithValue("?id", intTransaktionsID)
                        ' erfolgreich is stored as the string "1" or "0". Einfärben and
                        ' RechtsklickSelektierenDGBUCHUNG later compare the grid value against 1
                        ' and 0.
                        sqlBuchung.Parameters.AddWithValue("?val4", IIf(result.blnSuccess, "1", "0"))
                        sqlBuchung.Parameters.AddWithValue("?val5", result.strErrorMessage)
                        ' Records the creditor account as text. In SEPA mode the "Konto" and "BLZ"
                        ' parts hold the IBAN and BIC, because konto was filled with those values
                        ' above.
                        sqlBuchung.Parameters.AddWithValue("?val6", konto.strInhaber & " (Konto " & konto.strKontonummer & " bei BLZ " & konto.strBLZ & ")")
                        sqlBuchung.ExecuteNonQuery()

                        ' Mandatsspeicher updaten
                        If fBank.cmbVerfahren.SelectedIndex = 0 And result.blnSuccess = True Then
                            ' Versuche, diese Transaktion einem SEPA-Mandat zuzuordnen
                            Dim sqlMandat As New MySqlCommand("REPLACE INTO buchungen_mandate VALUES (?val1, ?val2)", sqlconn)
                            sqlMandat.Parameters.AddWithValue("?val1", result.ktoKunde.intKundennummer)
                            sqlMandat.Parameters.AddWithValue("?val2", result.ktoKunde.strKontonummer)
                            sqlMandat.ExecuteNonQuery()
                        End If
                    Next


                    ' This summary message is shown even when some feedback entries failed. The
                    ' per-booking outcome is only visible through the erfolgreich and
                    ' fehlermeldung columns written above.
                    SysInfo.AddMessage("Buchungs-Datei wurde erfolgreich erzeugt. Eine detaillierte Erfolgs-/Fehlerbeschreibung finden Sie kundenbezogen im Buchungsverlauf", FehlerStatus.Warnung, "")
                    SystemLogEntry("Einzelbuchung '" & fBank.txtVerwendungszweck.Text & "' wiederholt, Buchungs-Datei erzeugt")


                Else
                    SysInfo.AddMessage("Datenbankfehler: Kann Verbandskontodaten nicht lesen.", FehlerStatus.Fehler, "")
                End If


            End If

            sqlconn.Close()

            ' Both grids and both filter panels are hidden before the booking view routine is
            ' called again.
            dgBuchungen.Visible = False
            pnlFilters2.Visible = False
            dgMailing.Visible = False
            pnlFilters3.Visible = False

            ' BuchungsAnsicht is called directly with btnBuchungsAnsicht as the sender and no
            ' event args.
            BuchungsAnsicht(btnBuchungsAnsicht, Nothing)

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in BuchungWiederholen() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        Finally
            sqlconn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Retries every grid row whose erfolgreich value is 0 in one generated file. The dialog's
    ''' amount and purpose fields are disabled here, because each row brings its own values.
    ''' </summary>
    Private Sub AlleBuchungenWiederholen(sender As System.Object, e As System.EventArgs) Handles btnAlleBuchungenWiederholen.Click
        Dim sqlconn As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            'Quellkonto (zu bebucht) auswählen
            Dim fBank As New frmQuellbank
            sqlconn.Open()
            ' Same account query as in BuchungWiederholen. The rows are read in id order so that
            ' each combo index matches the same index in kontoIDs.
            Dim sql As New MySqlCommand("SELECT T1.`id`, T1.`bank_institut`, T1.`bezeichnung`, T2.`name`, T2.`jahresbeitrag` FROM `konten` T1, `verbaende` T2 WHERE T2.id = T1.verband_id ORDER BY T1.`id` ASC", sqlconn)

            ' "div" is shown in place of a single amount and purpose, because the retried rows
            ' differ in both.
            fBank.txtBetrag.Text = "div"
            fBank.txtBetrag.Enabled = False
            fBank.lblBetrag.Enabled = False
            fBank.lblBetrag2.Enabled = False
            fBank.txtVerwendungszweck.Enabled = False
            fBank.lblVerwendungszweck.Enabled = False
            fBank.txtVerwendungszweck.Text = "div"
            Dim rSQL As MySqlDataReader = sql.ExecuteReader
            ' Die Konto-ids in der Reihenfolge der Einträge
            Dim kontoIDs As New List(Of Integer)

            While rSQL.Read
                fBank.cmbBanken.Items.Add(rSQL.Item("name") & " - " & rSQL.Item("bezeichnung") & " - " & rSQL.Item("bank_institut"))
                kontoIDs.Add(rSQL.Item("id"))
            End While
            ' Closed before the dialog opens and before the next command uses the connection.
            rSQL.Close()

            ' Setting index 0 throws if the query returned no accounts. The exception then reaches
            ' the outer Catch.
            fBank.cmbBanken.SelectedIndex = 0
            If fBank.ShowDialog() = Windows.Forms.DialogResult.OK Then


                StartLoading("Generieren...")

                Dim selected_id_verbandskonto As Integer
                ' Maps the chosen combo index back to the konten id stored at the same position.
                selected_id_verbandskonto = kontoIDs(fBank.cmbBanken.SelectedIndex)

                ' Selektierte Konto aus Datenbank abrufen
                sql = New MySqlCommand("SELECT `bank_konto`, `bank_inhaber`, `bank_blz`, `sepa_idnummer` FROM `konten` WHERE `id` = ?id", sqlconn)
                sql.Parameters.AddWithValue("?id", selected_id_verbandskonto)

                rSQL = sql.ExecuteReader

                If rSQL.Read Then
                    Dim konto_number, konto_blz, konto_inhaber, gläubiger As String

                    konto_number = rSQL.Item("bank_konto")
                    konto_blz = rSQL.Item("bank_blz")
                    konto_inhaber = rSQL.Item("bank_inhaber").ToString
                    gläubiger = rSQL.Item("sepa_idnummer").ToString

                    rSQL.Close()

                    Dim konto As Banking.Konto
                    konto = New Banking.Konto
                    konto.strInhaber = konto_inhaber
                    konto.strGläubigernummer = gläubiger

                    ' Index 0 of cmbVerfahren selects SEPA. The creditor account is then stored as
                    ' BIC and IBAN, just as in the single retry.
                    If fBank.cmbVerfahren.SelectedIndex = 0 Then
                        'SEPA
                        konto.strBLZ = Banking.BLZtoBIC(konto_blz, sqlconn)
                        konto.strKontonummer = Banking.KtoBLZtoIBAN(konto_number, konto_blz)
                    Else
                        konto.strBLZ = konto_blz
                        konto.strKontonummer = konto_number
                    End If

                    ' Kontoliste generieren, und die Beträge hinzufügen
                    Dim kontolist As List(Of Banking.Konto) = New List(Of Banking.Konto)
                    ' ids holds the buchungen id of each collected row in the same order as
                    ' kontolist. The feedback loop below pairs feedback(a) with ids(a) by
                    ' position.
                    Dim ids As New List(Of Integer)
                    Dim x As Banking.Konto
                    x = New Banking.Konto
                    ' Walks every row currently in dgBuchungen, so only rows present in the grid
                    ' are retried.
                    For Each u_row As DataGridViewRow In dgBuchungen.Rows
                        ' Only rows with erfolgreich = 0 are collected; rows marked 1 are skipped.
                        If u_row.Cells("erfolgreich").Value = 0 Then
                            x.intKundennummer = u_row.Cells("fremdschluessel").Value
                            x.strInhaber = u_row.Cells("bank_inhaber").Value.ToString
                            ' The holder name is cut to at most 27 characters, as in the single
                            ' retry.
                            If x.strInhaber.Length > 27 Then
                                x.strInhaber = x.strInhaber.Substring(0, 27)
                            End If
                            ' Converts the amount to hundredths: a betrag of 7.5 becomes 750.
                            x.intBetrag = u_row.Cells("betrag").Value * 100
                            x.strVerwendungszweck = u_row.Cells("verwendungszweck").Value.ToString
                            If fBank.cmbVerfahren.SelectedIndex = 0 Then
                                x.strKontonummer = Banking.KtoBLZtoIBAN(u_row.Cells("bank_konto").Value, u_row.Cells("bank_blz").Value)
                                x.strBLZ = Banking.BLZtoBIC(u_row.Cells("bank_blz").Value, sqlconn)
                                ' PrüfeObBereitsAbgebucht decides the sequence type for each row:
                                ' RCUR if it returns True, FRST otherwise.
                                If PrüfeObBereitsAbgebucht(x, sqlconn) = True Then
                                    x.sAbbuchungsSequenz = SEPA.SequenceType1Code.RCUR
                                Else
                                    x.sAbbuchungsSequenz = SEPA.SequenceType1Code.FRST
                                End If
                            Else
                                x.strKontonummer = u_row.Cells("bank_konto").Value
                                x.strBLZ = u_row.Cells("bank_blz").Value
                            End If
                            ' A DBNull notification date becomes Nothing, so rows without a
                            ' notification date still convert.
                            If Not u_row.Cells("sepa_unterrichtung").Value Is DBNull.Value Then
                                x.dtBenachrichtigungdatum = u_row.Cells("sepa_unterrichtung").Value
                            Else
                                x.dtBenachrichtigungdatum = Nothing
                            End If

                            ' The row's entry and its buchungen id are appended together, which
                            ' keeps kontolist and ids the same length.
                            kontolist.Add(x)
                            ids.Add(u_row.Cells("id").Value)
                        End If
                    Next


                    Dim feedback As List(Of Banking.KontoFeedback)
                    ' A generator exception shows a Fehler message and leaves the handler. The
                    ' Finally block still closes the connection, and no buchungen rows are
                    ' updated.
                    Try
                        If fBank.cmbVerfahren.SelectedIndex = 0 Then
                            feedback = Banking.toSEPAXML(konto, kontolist)
                        Else
                            feedback = Banking.toDTAUS(konto, kontolist)
                        End If
                    Catch ex As Exception
                        SysInfo.AddMessage("Es ist ein Fehler beim Erzeugen der Buchungs-Datei aufgetreten:" & vbNewLine & vbNewLine & ex.Message, FehlerStatus.Fehler, "")
                        Exit Sub
                    End Try


                    ' Ergebnisse in Datenbank aktualisieren
                    For a As Integer = 0 To feedback.Count - 1
                        ' Each collected row gets its own update with its own success flag and
                        ' error message. The creditor text is the same for all rows.
                        Dim sqlBuchung As New MySqlCommand("UPDATE `buchungen` SET `erfolgreich` = ?val4, `fehlermeldung` = ?val5, `datum` = current_date(), `zielkonto` = ?val7 WHERE `id` = ?id;", sqlconn)
                        sqlBuchung.Parameters.AddWithValue("?id", ids(a))
                        sqlBuchung.Parameters.AddWithValue("?val4", IIf(feedback(a).blnSuccess, "1", "0"))
                        sqlBuchung.Parameters.AddWithValue("?val5", feedback(a).strErrorMessage)
                        sqlBuchung.Parameters.AddWithValue("?val7", konto.strInhaber & " (Konto " & konto.strKontonummer & " bei BLZ " & konto.strBLZ & ")")
                        sqlBuchung.ExecuteNonQuery()

                        ' Mandatsspeicher updaten
                        If fBank.cmbVerfahren.SelectedIndex = 0 And feedback(a).blnSuccess = True Then
                            ' Versuche, diese Transaktion einem SEPA-Mandat zuzuordnen
                            Dim sqlMandat As New MySqlCommand("REPLACE INTO buchungen_mandate VALUES (?val1, ?val2)", sqlconn)
                            sqlMandat.Parameters.AddWithValue("?val1", feedback(a).ktoKunde.intKundennummer)
                            sqlMandat.Parameters.AddWithValue("?val2", feedback(a).ktoKunde.strKontonummer)
                            sqlMandat.ExecuteNonQuery()
                        End If
                    Next

                    SysInfo.AddMessage("Buchungs-Datei wurde erfolgreich erzeugt. Eine detaillierte Erfolgs-/Fehlerbeschreibung finden Sie kundenbezogen im Buchungsverlauf", FehlerStatus.Warnung, "")
                    ' The log entry does not record how many rows were retried.
                    SystemLogEntry("Alle fehlgeschlagenen Buchungen wiederholt, Buchungs-Datei erzeugt")



                Else
                    SysInfo.AddMessage("Datenbankfehler: Kann Verbandskontodaten nicht lesen.", FehlerStatus.Fehler, "")
                End If


            End If

            ' Both grids and filter panels are hidden before the booking view routine is called
            ' again, the same as after a single retry.
            sqlconn.Close()

            dgBuchungen.Visible = False
            pnlFilters2.Visible = False
            dgMailing.Visible = False
            pnlFilters3.Visible = False

            BuchungsAnsicht(btnBuchungsAnsicht, Nothing)

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in AlleBuchungenWiederholen() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        Finally
            sqlconn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every column header click and recolours every row: green when erfolgreich is 1, red
    ''' for any other value.
    ''' </summary>
    Private Sub Einfärben(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgBuchungen.ColumnHeaderMouseClick
        Try

            For Each row As DataGridViewRow In dgBuchungen.Rows
                If row.Cells("erfolgreich").Value = 1 Then
                    row.DefaultCellStyle.ForeColor = Color.Green
                Else
                    row.DefaultCellStyle.ForeColor = Color.Red
                End If
            Next

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in Einfärben() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs as menuBuchungen opens. It converts the screen cursor position to grid coordinates and
    ''' hit-tests the grid to find the row under the cursor.
    ''' </summary>
    Private Sub RechtsklickSelektierenDGBUCHUNG(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles menuBuchungen.Opening
        Try
            Dim p As Point = dgBuchungen.PointToClient(Cursor.Position)
            Dim hti As DataGridView.HitTestInfo = dgBuchungen.HitTest(p.X, p.Y)

            ' RowIndex -1 means the click was not on a data row, for example on the header or on
            ' empty space, so the menu is cancelled.
            If hti.RowIndex = -1 Then
                e.Cancel = True
                Exit Sub
            Else
                ' Selecting the clicked row makes it SelectedRows(0), which BuchungWiederholen
                ' reads when the menu entry is chosen.
                dgBuchungen.Rows.Item(hti.RowIndex).Selected = True
            End If

            ' The single retry is offered only for rows whose erfolgreich value is 0. Any other
            ' value disables the entry.
            If dgBuchungen.Rows.Item(hti.RowIndex).Cells("erfolgreich").Value = 0 Then
                btnBuchungWiederholen.Enabled = True
            Else
                btnBuchungWiederholen.Enabled = False
            End If

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in RechtsklickSelektierenDGBUCHUNG() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the filter text boxes only when blnDIChange is True. The record-count labels are
    ''' refreshed on every call.
    ''' </summary>
    Private Sub UpdateViewWithFiltersBUCHUNG()
        Try
            If blnDIChange = True Then
                ' Rebuild filters
                pnlFilters2.Controls.Clear()
                Dim i As Integer
                i = 0
                ' Adds one text box per grid column until the panel holds exactly ColumnCount
                ' controls. A grid with no columns adds none.
                While Not pnlFilters2.Controls.Count = dgBuchungen.ColumnCount
                    Dim txtBox As New TextBox
                    ' This starting position is temporary; RedrawFilterboxesBUCHUNG moves each box
                    ' under its column right after the loop.
                    txtBox.Left = dgBuchungen.Width + i
                    txtBox.Top = 1
                    txtBox.Width = dgBuchungen.Columns(i).Width
                    ' The column name kept in Tag is how RedrawFilterboxesBUCHUNG finds the
                    ' matching box for each column. The TextChanged handler also receives the box,
                    ' with that Tag.
                    txtBox.Tag = dgBuchungen.Columns(i).Name
                    AddHandler txtBox.TextChanged, AddressOf DatensätzeFilternBUCHUNG
                    pnlFilters2.Controls.Add(txtBox)
                    i += 1
                End While
                RedrawFilterboxesBUCHUNG()


            End If

            ' Both labels show the grid's current RowCount.
            lblDatensätze.Text = "Datensätze insgesamt: " & dgBuchungen.RowCount
            lblDatensätze2.Text = "Datensätze gefiltert: " & dgBuchungen.RowCount



        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in UpdateViewWithFiltersBUCHUNG() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try

    End Sub

    ''' <summary>
    ''' Also runs on every grid scroll, so the filter boxes follow the columns when the grid scrolls
    ''' horizontally.
    ''' </summary>
    Private Sub RedrawFilterboxesBUCHUNG() Handles dgBuchungen.Scroll
        Try
            Dim headr As Integer = -1
            ' Scans each pixel across the grid at y = 3, inside the header band, and hit-tests it
            ' to find which column lies there.
            For x As Integer = 0 To dgBuchungen.Width
                Dim hti As DataGridView.HitTestInfo = dgBuchungen.HitTest(x, 3)
                ' headr remembers the last column handled, so each column is processed once, at
                ' its first pixel. For example, with columns 100 and 80 pixels wide, column 0 is
                ' handled at x = 0 and column 1 at x = 100.
                If headr = -1 Or Not headr = hti.ColumnIndex Then
                    If Not hti.ColumnIndex = -1 Then
                        Dim col As String = dgBuchungen.Columns(hti.ColumnIndex).Name
                        Dim erledigt As Boolean = False

                        ' Casting each control to TextBox works because
                        ' UpdateViewWithFiltersBUCHUNG adds only text boxes to pnlFilters2.
                        For Each ctrl As TextBox In pnlFilters2.Controls
                            If ctrl.Tag = col Then
                                ' Moves the box to the column's left edge, taken from the hit
                                ' test, and gives it the column's current width.
                                ctrl.Left = hti.ColumnX
                                ctrl.Width = dgBuchungen.Columns(hti.ColumnIndex).Width
                                erledigt = True
                            End If
                            ctrl.Visible = SpalteGezeigt(dgBuchungen, ctrl.Tag) ' Mono: statt Displayed
                            ' The search stops at the matching box. Visibility is therefore
                            ' updated only for boxes visited up to and including the match.
                            If erledigt Then Exit For
                        Next
                        headr = hti.ColumnIndex
                    End If

                End If
            Next
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in RedrawFilterboxesBUCHUNG() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

End Class
