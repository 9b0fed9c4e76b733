Imports System.Text
Imports System.Text.RegularExpressions
Imports ClosedXML.Excel

''' <summary>
''' E-Mail (Einzel- und Serienmail mit Platzhaltern und Anhang an den lokalen Mailserver, Mailverlauf)
''' und Excel (Export der Ansicht, Import mit Tabellenprüfung) über das Hauptfenster.
''' </summary>
Public Class MailExcelTests

    ''' <summary>Testdaten mit SMTP-Einstellungen auf den lokalen Mailserver und einer BIC zur BLZ der Testkonten.</summary>
    Const Daten As String = HauptfensterTests.Gruppen &
        "INSERT INTO system_config (name, value) VALUES ('smtp_host', '127.0.0.1'), ('smtp_port', '25');" &
        "INSERT INTO bicliste (bankleitzahl, bic, country) VALUES ('37040044', 'COBADEFFXXX', 'DE');"

    ''' <summary>
    ''' The folder the local mail server delivers into. Files from earlier runs stay there, so each
    ''' test finds its own mail by a subject made unique with a GUID.
    ''' </summary>
    Const Postfach As String = "/tmp/noah-mails/new"

#Region "Hilfen"

    ''' <summary>
    ''' Die beim lokalen Mailserver eingegangenen Mails mit diesem Betreff, als Text mit
    ''' entschlüsselten base64-Teilen.
    ''' </summary>
    Private Shared Function Mails(betreff As String) As List(Of String)
        ' Lines are normalised to LF first. The subject must then stand alone as a complete header
        ' line, so a longer subject that starts the same way does not match.
        Return Directory.GetFiles(Postfach).Select(Function(f) Entschlüsseln(File.ReadAllText(f))).
            Where(Function(t) t.Contains(vbLf & "Subject: " & betreff & vbLf)).ToList()
    End Function

    Private Shared Function Entschlüsseln(mail As String) As String
        ' Group 1 takes a base64 Content-Transfer-Encoding header, any further header lines and
        ' the blank line. Group 2 takes the following run of base64 characters and newlines. That
        ' run stops at the first character outside the alphabet, such as the dashes of the next
        ' MIME boundary. It is replaced by its UTF-8 text, so attachment and body contents become
        ' searchable.
        Return Regex.Replace(mail.Replace(vbCrLf, vbLf), "(content-transfer-encoding: base64\n(?:[^\n]+\n)*\n)([A-Za-z0-9+/=\n]+)",
                             Function(m) m.Groups(1).Value & Encoding.UTF8.GetString(Convert.FromBase64String(m.Groups(2).Value.Replace(vbLf, ""))) & vbLf,
                             RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' Beantwortet den Mail-Dialog: Betreff und Text, dahinter das Tabellenfeld feld über "einfügen",
    ''' ein Anhang über den Dateidialog, dann "Senden".
    ''' </summary>
    Private Shared Sub MailDialog(h As Hauptfenster, betreff As String, text As String, feld As String, anhang As String)
        ' Three answers go into the queue in this order. First the mail window itself, then the
        ' attachment path for the file dialog, then the send click. DialogeBeantworten takes only
        ' the head of the queue, and only when its type fits the window that is open, so the order
        ' must match the order in which the windows appear.
        h.Antworten.Enqueue(New Action(Of Form)(
            Sub(f)
                Dim m = CType(f, NOAH.frmEmail)
                m.txtSubject.Text = betreff
                m.txtEmail.Text = text
                ' The caret goes to the end of the text, so the inserted field follows it. For
                ' example, "Guten Tag " followed by the Organisation field becomes "Guten Tag
                ' <Organisation>".
                m.txtEmail.Select(text.Length, 0)
                m.cmbFields.SelectedItem = feld
                m.btnInsertField.PerformClick()
                ' Posted instead of clicked directly. The click opens a modal file dialog, and
                ' posting it lets this action and the timer tick return before that dialog's loop
                ' starts.
                m.BeginInvoke(New Action(AddressOf m.btnAdd.PerformClick))
            End Sub))
        ' Consumed by the file dialog, which gets this path as its file name and its open button
        ' clicked.
        h.Antworten.Enqueue(anhang)
        ' Taken on a later tick, once the file dialog has closed and the mail window is again the
        ' only modal form.
        h.Antworten.Enqueue(New Action(Of Form)(Sub(f) CType(f, NOAH.frmEmail).btnSend.PerformClick()))
    End Sub

    Private Shared Function Anhang() As String
        ' A unique temporary file with fixed content, so the test can find both its name and its
        ' text in the decoded mail.
        Dim pfad = Path.Combine(Path.GetTempPath(), "Anlage-" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".txt")
        File.WriteAllText(pfad, "Inhalt der Anlage")
        Return pfad
    End Function

#End Region

#Region "Abläufe"

    <Fact>
    Public Sub EinzelmailAnMitgliedMitPlatzhalterUndAnhang()
        Dim betreff = "Einzel-" & Guid.NewGuid().ToString("N")
        Dim datei = Anhang()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            ' Selects the second member of association 1, who is the only recipient of the single
            ' mail.
            h.ZeileWählen(10000002)
            MailDialog(h, betreff, "Guten Tag ", "Organisation", datei)
            ' Queued last because the question about a note comes only after sending.
            ' MsgBoxResult.Yes and DialogResult.Yes share the same value, so the cast in
            ' DialogeBeantworten answers Yes.
            h.Antworten.Enqueue(MsgBoxResult.Yes)   ' Notiz beim Empfänger anlegen
            ' Klicken returns only when the click handler is done, including every modal window it
            ' opened, so the mail has already been sent when the asserts run.
            h.Klicken(h.Fenster.btnEmailEinzel)

            Dim mail = Assert.Single(Mails(betreff))
            Assert.Contains(vbLf & "To: schmidt@example.org" & vbLf, mail)
            ' The Organisation placeholder was replaced with the selected member's organisation
            ' name.
            Assert.Contains("Guten Tag Schmidt KG", mail)
            Assert.Contains("filename=" & Path.GetFileName(datei), mail)
            Assert.Contains("Inhalt der Anlage", mail)
            ' TestDatenbank.Zeilen joins the columns with "|". TRIM removes the newline that ends
            ' the stored filter string.
            Dim verlauf = Assert.Single(TestDatenbank.Zeilen("SELECT id, empfaenger, empfaenger_einzel, tabelle, TRIM(TRAILING '\n' FROM filters), inhalt FROM mailhistory")).Split("|"c)
            ' The history row keeps a recipient count of 1, the single address, the group tag, the
            ' selection as an id filter, and the text with the placeholder still in it. Skip(1)
            ' leaves out the id, which the next line uses.
            Assert.Equal({"1", "schmidt@example.org", "verband_1", "id=10000002;", "Guten Tag <Organisation>"}, verlauf.Skip(1))
            ' The note's text refers to the history row through "#EMAIL" followed by its id.
            Assert.Equal({"1|10000002|#EMAIL" & verlauf(0) & "|99"}, TestDatenbank.Zeilen("SELECT `table`, fremdschluessel, notiz, typ FROM notizen"))
            ' After sending, the window switches to the mail history grid.
            Assert.True(h.Lesen(Function() h.Fenster.dgMailing.Visible))
        End Using
    End Sub

    ''' <summary>Beitragsnehmer Name und Ort kommen gefüllt an.</summary>
    <Fact>
    Public Sub SerienmailAnAlleBeitragsnehmerMitPlatzhalternUndAnhang()
        Dim betreff = "Serie-" & Guid.NewGuid().ToString("N")
        Dim datei = Anhang()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("versicherung_1")
            ' One placeholder is typed by hand and Ort is inserted by the dialog, so both ways of
            ' filling a placeholder are tested.
            MailDialog(h, betreff, "Hallo <Beitragsnehmer Name> aus ", "Ort", datei)
            h.Antworten.Enqueue(MsgBoxResult.Yes)   ' Notizen bei den Empfängern anlegen
            ' The series mail goes to every row of the open insurance view, which holds two
            ' policyholders.
            h.Klicken(h.Fenster.btnEmailMasse)

            Dim eingang = Mails(betreff)
            Assert.Equal(2, eingang.Count)
            ' Each mail goes to the policyholder's own address, not the member's, and is filled
            ' with that policyholder's surname and town.
            Assert.Single(eingang, Function(m) m.Contains(vbLf & "To: hans@example.org" & vbLf) AndAlso m.Contains("Hallo Müller aus Köln"))
            Assert.Single(eingang, Function(m) m.Contains(vbLf & "To: eva@example.org" & vbLf) AndAlso m.Contains("Hallo Schmidt aus München"))
            Assert.All(eingang, Sub(m) Assert.Contains("filename=" & Path.GetFileName(datei), m))
            ' A series produces one history row for all recipients, not one per recipient.
            Dim verlauf = Assert.Single(TestDatenbank.Zeilen("SELECT id, empfaenger, tabelle, inhalt FROM mailhistory")).Split("|"c)
            Assert.Equal({"2", "versicherung_1", "Hallo <Beitragsnehmer Name> aus <Ort>"}, verlauf.Skip(1))
            ' One note per policyholder (ids 1 and 2), and both point to the same history row.
            Assert.Equal({"3|1|#EMAIL" & verlauf(0), "3|2|#EMAIL" & verlauf(0)}, TestDatenbank.Zeilen("SELECT `table`, fremdschluessel, notiz FROM notizen ORDER BY fremdschluessel"))
        End Using
    End Sub

    ''' <summary>
    ''' Die Sparte der Mailingadresse kommt gefüllt an. Die Mailingliste hat
    ''' keinen Absender: das Programm meldet es, und der Benutzer trägt ihn im Dialog ein.
    ''' </summary>
    <Fact>
    Public Sub EinzelmailAnMailingadresseMitSparte()
        Dim betreff = "Mailing-" & Guid.NewGuid().ToString("N")
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("mailingliste_1")
            h.ZeileWählen(2)
            ' Queued before the MailDialog answers, so it handles the mail window the first time
            ' it appears and fills in the missing sender. The MailDialog actions follow on later
            ' ticks.
            h.Antworten.Enqueue(New Action(Of Form)(Sub(f) CType(f, NOAH.frmEmail).txtSender.Text = "Verband"))
            ' No message box answer is queued, so DialogeBeantworten cancels any message box this
            ' flow shows.
            MailDialog(h, betreff, "Sparte: ", "Sparte", Anhang())
            h.Klicken(h.Fenster.btnEmailEinzel)

            Assert.Contains(h.Systemmeldungen(), Function(m) m.Contains("keine Absenderadresse"))
            Dim mail = Assert.Single(Mails(betreff))
            Assert.Contains(vbLf & "To: post@kita.example" & vbLf, mail)
            ' The sender's display name typed into the dialog appears in the From header.
            Assert.Contains("From: ""Verband"" <noah@localhost>", mail)
            ' Schulform 1 of the selected address appears as the Sparte "Allgemein".
            Assert.Contains("Sparte: Allgemein", mail)
            ' In MySQL the comparison yields 1, so the row confirms the group tag, one recipient
            ' and the single address.
            Assert.Equal({"1|1|post@kita.example"}, TestDatenbank.Zeilen("SELECT tabelle = 'mailingliste_1', empfaenger, empfaenger_einzel FROM mailhistory"))
        End Using
    End Sub

    <Fact>
    Public Sub MailverlaufZeigtInhaltUndEmpfängerMitDenFilternDesVersands()
        ' Two seeded history rows. Row 1 is a mass mail to 5 recipients filtered on a town. Row 2
        ' is a single mail with an id filter. Both stored filter strings end with a newline, as
        ' the program writes them.
        Using h As New Hauptfenster(daten:=Daten &
            "INSERT INTO mailhistory (id, datum, betreff, empfaenger, empfaenger_einzel, inhalt, tabelle, filters) VALUES " &
            "(1, NOW(), 'Rundschreiben', 5, '', 'Beitrag 5 xxEUROxx', 'verband_1', 'ort=Köln;\n'), (2, NOW(), 'Frage', 1, 'weber@example.org', 'Hallo', 'verband_2', 'id=10000003;\n');")
            ' An insurance view is opened first, so the later jump to the association view shows
            ' that the history does not depend on the open table.
            h.TabelleÖffnen("versicherung_1")
            h.Klicken(h.Fenster.btnEmailliste)
            Dim dg = h.Fenster.dgMailing
            ' A single mail lists its address. A mass mail lists its count followed by
            ' "Empfänger".
            Assert.Equal({"Frage|weber@example.org", "Rundschreiben|5 Empfänger"},
                         h.Lesen(Function() dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("betreff").Value & "|" & r.Cells("empfaenger").Value).ToArray()))

            Dim inhalt As String = Nothing
            ' Records the viewer's text and closes the viewer itself, so the modal loop in
            ' ZelleKlicken ends.
            h.Antworten.Enqueue(New Action(Of Form)(Sub(f)
                                                        inhalt = CType(f, NOAH.frmTextView).txtText.Text
                                                        f.Close()
                                                    End Sub))
            ' Index 1 is the mass mail, following the row order asserted above.
            h.ZelleKlicken(dg, "inhalt_anzeigen", 1)
            ' The stored token is shown as a euro sign in the viewer.
            Assert.Equal("Beitrag 5 €", inhalt)

            ' "rund" still finds "Rundschreiben", so the subject filter ignores case.
            h.Ausführen(Sub() h.Fenster.pnlFilters3.Controls.Cast(Of TextBox).Single(Function(t) CStr(t.Tag) = "betreff").Text = "rund")
            Assert.Equal(1, h.Lesen(Function() dg.Rows.Count))
            ' After filtering, the mass mail is row 0.
            h.ZelleKlicken(dg, "empfängerliste", 0)
            Assert.True(h.Lesen(Function() h.Fenster.dgView.Visible AndAlso Not dg.Visible))
            ' The town filter is restored from the stored string "ort=Köln;".
            Assert.Equal("Köln", h.Filterbox("ort").Text)
            ' With that filter, only the one member in Köln remains.
            Assert.Equal({"Müller GmbH"}, h.Lesen(Function() h.Fenster.dgView.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("name").Value)).ToArray()))
        End Using
    End Sub

#End Region

#Region "Regeln: Platzhalter"

    ''' <summary>
    ''' IBAN und BIC bietet der Dialog nur mit dem Recht "Banking" (Slot 2) an; die BIC kommt dann
    ''' aus der BIC-Liste zur BLZ des Datensatzes, ohne das Recht bleibt sie leer. Die Kopie an die
    ''' eigene Adresse behält die Platzhalter.
    ''' </summary>
    <Theory>
    <InlineData("11111111", True, "COBADEFFXXX")>
    <InlineData("11011111", False, "")>
    Public Sub IbanUndBicNurMitBankingRecht(rechte As String, angeboten As Boolean, bic As String)
        Dim betreff = "Bank-" & Guid.NewGuid().ToString("N")
        Using h As New Hauptfenster(rechte:=rechte, daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.ZeileWählen(10000001)
            Dim felder As List(Of String) = Nothing
            ' Runs first when the mail window opens. It records the offered fields before the
            ' MailDialog action inserts one, and sends a copy to the program's own address.
            h.Antworten.Enqueue(New Action(Of Form)(Sub(f)
                                                        Dim m = CType(f, NOAH.frmEmail)
                                                        felder = m.cmbFields.Items.Cast(Of String).ToList()
                                                        m.chkSelfsend.Checked = True
                                                    End Sub))
            MailDialog(h, betreff, "IBAN <IBAN>, BIC <BIC>, Ort ", "Ort", Anhang())
            h.Klicken(h.Fenster.btnEmailEinzel)

            Assert.Equal(angeboten, felder.Contains("IBAN") AndAlso felder.Contains("BIC"))
            Dim eingang = Mails(betreff)
            ' With the right, the BIC comes from the bicliste row in Daten. Without it, the text
            ' reads ", BIC , Ort Köln", so only the BIC is empty and Ort is still filled.
            Assert.Contains(", BIC " & bic & ", Ort Köln", Assert.Single(eingang, Function(m) m.Contains(vbLf & "To: mueller@example.org" & vbLf)))
            ' The IBAN text is checked only when the field was offered.
            If angeboten Then Assert.Contains("IBAN DE89370400440532013000,", eingang.First(Function(m) m.Contains(vbLf & "To: mueller@")))
            ' The copy to the program's own address keeps all three placeholders unreplaced.
            Assert.Contains("IBAN <IBAN>, BIC <BIC>, Ort <Ort>", Assert.Single(eingang, Function(m) m.Contains(vbLf & "To: noah@localhost" & vbLf)))
        End Using
    End Sub

#End Region

#Region "Excel"

    <Fact>
    Public Sub ExportSchreibtDieGefilterteAnsichtInEineMappe()
        ' A snapshot of existing workbooks, so Except finds exactly the one file this export
        ' created.
        Dim vorher = Directory.GetFiles(Path.GetTempPath(), "Mappe-*.xlsx")
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            ' The filter is set before exporting, so the export shows that it writes the filtered
            ' view and not the whole table.
            h.Ausführen(Sub() h.Filterbox("ort").Text = "Köln")
            h.Klicken(h.Fenster.btnExport)
            ' The headers of the visible columns in their order in the Columns collection, which
            ' the sheet's first row must match.
            Dim spalten = h.Lesen(Function() h.Fenster.dgView.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.HeaderText).ToList())

            Using mappe As New XLWorkbook(Assert.Single(Directory.GetFiles(Path.GetTempPath(), "Mappe-*.xlsx").Except(vorher)))
                Dim blatt = mappe.Worksheet(1)
                Assert.Equal(spalten, blatt.Row(1).CellsUsed().Select(Function(z) z.GetString()).ToList())
                Assert.True(blatt.Cell(1, 1).Style.Font.Bold)
                ' The header is in row 1, row 2 stays empty and data starts in row 3.
                Assert.True(blatt.Row(2).IsEmpty())
                Dim organisation = spalten.IndexOf("Organisation") + 1
                Assert.Equal("Müller GmbH", blatt.Cell(3, organisation).GetString())
                ' The member number is written as a number, not as text.
                Assert.Equal(10000001.0, blatt.Cell(3, spalten.IndexOf("Mitgliedsnr.") + 1).GetDouble())
                ' The last used row is 3, so exactly one filtered row was exported.
                Assert.Equal(3, blatt.LastRowUsed().RowNumber())
            End Using
        End Using
    End Sub

    ''' <summary>Legt eine Arbeitsmappe mit Kopfzeile und Datenzeilen an (Spalten A, B, …).</summary>
    Private Shared Function Mappe(ParamArray zeilen As Object()()) As String
        Dim pfad = Path.Combine(Path.GetTempPath(), "Import-" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".xlsx")
        Using wb As New XLWorkbook()
            Dim blatt = wb.Worksheets.Add("Tabelle1")
            For z = 0 To zeilen.Length - 1
                For s = 0 To zeilen(z).Length - 1
                    ' FromObject keeps the value's type, so dates and numbers reach the import as
                    ' typed cells and not as text.
                    blatt.Cell(z + 1, s + 1).Value = XLCellValue.FromObject(zeilen(z)(s))
                Next
            Next
            ' Saved and disposed before returning, so the import can open the finished file.
            wb.SaveAs(pfad)
        End Using
        Return pfad
    End Function

    ''' <summary>
    ''' Öffnet den Import, wählt die Datei über "Durchsuchen", lädt die Vorschau, stellt die Importart
    ''' und die Zuordnungen (Name der Auswahlliste → Eintrag, Name eines Häkchens → True) ein.
    ''' </summary>
    Private Shared Sub ImportVorbereiten(h As Hauptfenster, datei As String, art As Integer, zuordnung As Dictionary(Of String, String))
        ' der Import ist erst nach der Wahl einer Tabelle frei
        h.TabelleÖffnen("verband_1")
        ' Opens the import panel for the group selected above.
        h.Klicken(h.Fenster.btnImport)
        ' Queued before the click, because the click opens the file dialog that the timer answers
        ' with this path.
        h.Antworten.Enqueue(datei)
        ' A call of its own: PerformClick returns only after the modal file dialog has been
        ' answered and closed.
        h.Ausführen(Sub() h.Fenster.btnXLSPfad.PerformClick())
        h.Ausführen(Sub()
                        h.Fenster.btnXLSladen.PerformClick()
                        ' Import type by index: the tests use 0 for members, 1 for policyholders
                        ' and 2 for mailing addresses.
                        h.Fenster.cmbImportType.SelectedIndex = art
                        For Each z In zuordnung
                            ' Searches nested controls by name. Single fails if the name is
                            ' missing or occurs twice.
                            Dim c = h.Fenster.pnlXLSImport.Controls.Find(z.Key, True).Single()
                            ' A checkbox is always ticked. The "True" in the dictionary only
                            ' documents that.
                            If TypeOf c Is CheckBox Then CType(c, CheckBox).Checked = True Else CType(c, ComboBox).SelectedItem = z.Value
                            ' Fails at once if the combo did not take the entry, for example when
                            ' the entry is not in its list.
                            Assert.Equal(z.Value, If(TypeOf c Is CheckBox, z.Value, CStr(CType(c, ComboBox).SelectedItem)))
                        Next
                    End Sub)
    End Sub

    <Fact>
    Public Sub ImportMitgliederNachTabellenprüfung()
        ' The postcode is text with a leading zero, the dates are real date cells, and no bank
        ' code or account column exists, only an IBAN.
        Dim datei = Mappe({"Name", "PLZ", "Ort", "E-Mail", "Eintritt", "IBAN"},
                          {"Lehmann", "01067", "Dresden", "lehmann@example.org", New Date(2024, 3, 1), "DE89370400440532013000"},
                          {"Koch", "20095", "Hamburg", "koch@example.org", New Date(2023, 7, 15), "DE89370400440532013000"})
        Using h As New Hauptfenster(daten:=Daten)
            ' The fixed association "Schachclub" is association 2, which is why the result is
            ' filtered on verband_id = 2.
            ImportVorbereiten(h, datei, 0, New Dictionary(Of String, String) From {
                {"cmbXLSImportPLZ", "Tabellenspalte B"}, {"cmbXLSImportOrt", "Tabellenspalte C"}, {"cmbXLSImportEmail", "Tabellenspalte D"},
                {"cmbXLSImportEintrittsdatum", "Tabellenspalte E"}, {"chkXLSImportMitgliederIBAN", "True"}, {"cmbXLSImportKonto", "Tabellenspalte F"},
                {"cmbXLSImportVerband", "Schachclub"}})
            ' Row 0 of the preview is the sheet's header row.
            Assert.Equal(New Object() {"Name", "PLZ"}, h.Lesen(Function() New Object() {h.Fenster.dgXLSvorschau.Rows(0).Cells(0).Value, h.Fenster.dgXLSvorschau.Rows(0).Cells(1).Value}))
            h.Ausführen(Sub() h.Fenster.btnTabellePrüfenMitglieder.PerformClick())
            ' The check's message box is captured in Meldungen. No answer is queued, so it is
            ' cancelled.
            Assert.Contains(h.Meldungen, Function(m) m.Contains("keine Fehler"))
            h.Ausführen(Sub() h.Fenster.btnStartImportMitglieder.PerformClick())

            ' The leading zero of "01067" is lost, giving 1067. Bank code and account are taken
            ' from the IBAN column. The seeded member Weber is excluded and rows are sorted by
            ' name.
            Assert.Equal({"Koch|20095|Hamburg|koch@example.org|2023-07-15|37040044|532013000", "Lehmann|1067|Dresden|lehmann@example.org|2024-03-01|37040044|532013000"},
                         TestDatenbank.Zeilen("SELECT name, plz, ort, email, DATE_FORMAT(eintrittsdatum, '%Y-%m-%d'), bank_blz, bank_konto FROM verbandsmitglieder WHERE verband_id = 2 AND name <> 'Weber' ORDER BY name"))
        End Using
    End Sub

    <Fact>
    Public Sub ImportBeitragsnehmerNachTabellenprüfung()
        Dim datei = Mappe({"Mitglied", "Zweck", "Pferde", "Name", "Ort", "Abschluss"},
                          {10000003, "Pferde Weber", 3, "Weber", "Berlin", New Date(2024, 1, 1)},
                          {10000001, "Pony Müller", 1, "Müller", "Köln", New Date(2024, 2, 1)})
        Using h As New Hauptfenster(daten:=Daten)
            ' The fixed insurance is insurance 1, and "Nein" turns off the special contribution
            ' for every row.
            ImportVorbereiten(h, datei, 1, New Dictionary(Of String, String) From {
                {"cmbXLSImportMitgliedsnummer", "Tabellenspalte A"}, {"cmbXLSImportVerwendungszweck", "Tabellenspalte B"}, {"cmbXLSImportGrundwert", "Tabellenspalte C"},
                {"cmbXLSImportVersicherungsnehmer", "Tabellenspalte D"}, {"cmbXLSImportVNOrt", "Tabellenspalte E"}, {"cmbXLSImportAbschlussdatum", "Tabellenspalte F"},
                {"cmbXLSImportVersicherungstyp", "Pferdeversicherung"}, {"cmbXLSImportSonderbeitrag", "Nein"}})
            h.Ausführen(Sub() h.Fenster.btnTabellePrüfenVersicherungen.PerformClick())
            Assert.Contains(h.Meldungen, Function(m) m.Contains("keine Fehler"))
            h.Ausführen(Sub() h.Fenster.btnStartImportVersicherungen.PerformClick())

            ' The base value is stored with two decimals (3 becomes 3.00). The id > 2 filter
            ' leaves out the seeded policyholders.
            Assert.Equal({"10000001|1|Pony Müller|1.00|Müller|Köln|2024-02-01", "10000003|1|Pferde Weber|3.00|Weber|Berlin|2024-01-01"},
                         TestDatenbank.Zeilen("SELECT mitglied_id, versicherungs_id, verwendungszweck, grundwert, vn_name, vn_ort, DATE_FORMAT(abschlussdatum, '%Y-%m-%d') FROM versicherungsnehmer WHERE id > 2 ORDER BY mitglied_id"))
        End Using
    End Sub

    <Fact>
    Public Sub ImportMailingadressenNachTabellenprüfung()
        ' Two state names that must be stored as their letters.
        Dim datei = Mappe({"Adresse", "Land"}, {"a@schule.example", "Bayern"}, {"b@kita.example", "Hessen"})
        Using h As New Hauptfenster(daten:=Daten)
            ImportVorbereiten(h, datei, 2, New Dictionary(Of String, String) From {
                {"cmbXLSImportMAdresse", "Tabellenspalte A"}, {"cmbXLSImportMBundesland", "Tabellenspalte B"}, {"cmbXLSImportMSparte", "Allgemein"}})
            h.Ausführen(Sub() h.Fenster.btnTabellePrüfenEmail.PerformClick())
            Assert.Contains(h.Meldungen, Function(m) m.Contains("keine Fehler"))
            h.Ausführen(Sub() h.Fenster.btnStartImportEmail.PerformClick())

            ' Bayern becomes C and Hessen becomes H, and the fixed Sparte "Allgemein" is stored as
            ' schulform 1.
            Assert.Equal({"a@schule.example|C|1", "b@kita.example|H|1"}, TestDatenbank.Zeilen("SELECT adresse, bundesland, schulform FROM mailingliste WHERE id > 2 ORDER BY adresse"))
        End Using
    End Sub

#End Region

#Region "Regeln: Excel-Import-Prüfung"

    ''' <summary>
    ''' Fehlerhafte Zellen der Mitgliedertabelle: die Prüfung meldet ihre Zahl, speichert auf Wunsch
    ''' die Fehlerliste (je Zelle eine Zeile) und lässt den Import gesperrt.
    ''' </summary>
    <Fact>
    Public Sub PrüfungMitgliederSpeichertFehlerlisteUndSperrtImport()
        ' This gives five errors in total. Cell B2 has two (not numeric and too long), and C2 (no
        ' @), D2 (invalid IBAN) and E3 (unknown Sparte) have one each. Koch's empty e-mail in C3
        ' is not counted.
        Dim datei = Mappe({"Name", "PLZ", "E-Mail", "IBAN", "Sparte"},
                          {"Lehmann", "D-123456", "lehmann.example.org", "DE00370400440532013000", "Allgemein"},
                          {"Koch", "20095", "", "DE89370400440532013000", "Fussball"})
        ' A unique target for the error list, given to the save dialog.
        Dim liste = Path.Combine(Path.GetTempPath(), "fehlerliste-" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".txt")
        Using h As New Hauptfenster(daten:=Daten)
            ImportVorbereiten(h, datei, 0, New Dictionary(Of String, String) From {
                {"cmbXLSImportPLZ", "Tabellenspalte B"}, {"cmbXLSImportEmail", "Tabellenspalte C"}, {"chkXLSImportMitgliederIBAN", "True"},
                {"cmbXLSImportKonto", "Tabellenspalte D"}, {"cmbXLSImportSparte", "Tabellenspalte E"}})
            ' Yes answers the question whether to save the error list. The path that follows
            ' answers the save dialog it opens, so the order of these two answers matters.
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            h.Antworten.Enqueue(liste)
            h.Ausführen(Sub() h.Fenster.btnTabellePrüfenMitglieder.PerformClick())

            Assert.Contains(h.Meldungen, Function(m) m.StartsWith("Die angegebene Tabelle enthält 5 Fehler."))
            ' Only lines starting with "Fehler in" are compared, so any header lines of the file
            ' are ignored. Each error takes one line, even when a cell has two.
            Assert.Equal({"Fehler in Zelle 'E3': Die angegebene Sparte 'Fussball' existiert nicht in NOAHs Spartenliste. Bitte Schreibweise und Existenz der Sparte pruefen.",
                          "Fehler in Zelle 'B2': Die angegebene Postleitzahl 'D-123456' ist nicht numerisch.",
                          "Fehler in Zelle 'B2': Die angegebene Postleitzahl 'D-123456' ist zu lang (maximal 5 Ziffern).",
                          "Fehler in Zelle 'C2': Die angegebene Emailadresse 'lehmann.example.org' ist ungueltig (enthaelt kein @).",
                          "Fehler in Zelle 'D2': Die angegebene IBAN-Nummer 'DE00370400440532013000' ist ungültig."},
                         File.ReadAllLines(liste).Where(Function(z) z.StartsWith("Fehler in")).ToArray())
            ' With errors found, the import button stays disabled.
            Assert.False(h.Lesen(Function() h.Fenster.btnStartImportMitglieder.Enabled))
        End Using
    End Sub

    ''' <summary>Für die Mailingliste ist die Adresse Pflicht und das Bundesland muss bekannt sein.</summary>
    <Fact>
    Public Sub PrüfungMailingadressenVerlangtAdresseUndBekanntesBundesland()
        Dim datei = Mappe({"Adresse", "Land"}, {"", "Bayern"}, {"c@d", "Bayernland"}, {"e@f.example", "Hessen"})
        Using h As New Hauptfenster(daten:=Daten)
            ImportVorbereiten(h, datei, 2, New Dictionary(Of String, String) From {
                {"cmbXLSImportMAdresse", "Tabellenspalte A"}, {"cmbXLSImportMBundesland", "Tabellenspalte B"}})
            h.Ausführen(Sub() h.Fenster.btnTabellePrüfenEmail.PerformClick())

            ' The test expects three errors for these three data rows.
            Assert.Contains(h.Meldungen, Function(m) m.StartsWith("Die angegebene Tabelle enthält 3 Fehler."))
            Assert.False(h.Lesen(Function() h.Fenster.btnStartImportEmail.Enabled))
        End Using
    End Sub

    ''' <summary>
    ''' Mit "Alte Nr. verwenden" ordnet der Import Beitragsnehmer über die alte Nummer dem Mitglied zu.
    ''' Jede Änderung der Zuordnung nach der Prüfung sperrt den Import bis zur nächsten Prüfung.
    ''' </summary>
    <Fact>
    Public Sub ImportBeitragsnehmerÜberAlteNummerErstNachNeuerPrüfung()
        ' Column A holds the old member number instead of a member number.
        Dim datei = Mappe({"Alt", "Zweck", "Pferde", "Name"}, {"A7", "Pferde Weber", 2, "Weber"})
        ' Gives the seeded member 10000003 the old number A7, so the import can resolve it.
        Using h As New Hauptfenster(daten:=Daten & "UPDATE verbandsmitglieder SET old_id = 'A7' WHERE id = 10000003;")
            ImportVorbereiten(h, datei, 1, New Dictionary(Of String, String) From {
                {"chkXLSImportAlteNr", "True"}, {"cmbXLSImportMitgliedsnummer", "Tabellenspalte A"}, {"cmbXLSImportVerwendungszweck", "Tabellenspalte B"},
                {"cmbXLSImportGrundwert", "Tabellenspalte C"}, {"cmbXLSImportVersicherungsnehmer", "Tabellenspalte D"}, {"cmbXLSImportSonderbeitrag", "Nein"}})
            h.Ausführen(Sub() h.Fenster.btnTabellePrüfenVersicherungen.PerformClick())
            ' The check passes and enables the import.
            Assert.True(h.Lesen(Function() h.Fenster.btnStartImportVersicherungen.Enabled))
            ' Any change to a mapping after the check disables the import again.
            h.Ausführen(Sub() h.Fenster.cmbXLSImportVNOrt.SelectedItem = "Tabellenspalte D")
            Assert.False(h.Lesen(Function() h.Fenster.btnStartImportVersicherungen.Enabled))
            h.Ausführen(Sub()
                            ' Index 0 undoes the change. The check runs again, then the import,
                            ' all in one UI call.
                            h.Fenster.cmbXLSImportVNOrt.SelectedIndex = 0
                            h.Fenster.btnTabellePrüfenVersicherungen.PerformClick()
                            h.Fenster.btnStartImportVersicherungen.PerformClick()
                        End Sub)

            ' The row was assigned to member 10000003 through the old number A7.
            Assert.Equal({"10000003|Pferde Weber"}, TestDatenbank.Zeilen("SELECT mitglied_id, verwendungszweck FROM versicherungsnehmer WHERE id > 2"))
        End Using
    End Sub

    ''' <summary>In einer Spalte vom Typ Integer ist eine Dezimalzahl ein Fehler.</summary>
    <Fact>
    Public Sub PrüfungMitgliederVerlangtGanzeZahlenInGanzzahlspalte()
        Dim datei = Mappe({"Name", "Anzahl"}, {"Lehmann", 3}, {"Koch", 1.5})
        ' Makes the first extra member column an integer column. The value 3 passes and 1.5 is the
        ' one expected error.
        Using h As New Hauptfenster(daten:=Daten & "UPDATE spaltennamen SET feld_typ = 'Integer' WHERE verbandspalte = 1;")
            ImportVorbereiten(h, datei, 0, New Dictionary(Of String, String) From {{"cmbXLSImportZusatzspalte1", "Tabellenspalte B"}})
            h.Ausführen(Sub() h.Fenster.btnTabellePrüfenMitglieder.PerformClick())
            Assert.Contains(h.Meldungen, Function(m) m.StartsWith("Die angegebene Tabelle enthält 1 Fehler."))
        End Using
    End Sub

    ''' <summary>
    ''' Zeilen, die der Import nicht schreiben kann, nennt eine Systemmeldung. Eine Verbandszelle mit
    ''' leerem Text (hier nach der Prüfung so gespeichert) ordnet das Mitglied keinem Verband zu.
    ''' </summary>
    <Fact>
    Public Sub ImportMitgliederMeldetNichtImportierteZeilen()
        Dim datei = Mappe({"Name", "Verband"}, {"Lehmann", "Schachclub"}, {"Koch", "Schachclub"})
        Using h As New Hauptfenster(daten:=Daten)
            ImportVorbereiten(h, datei, 0, New Dictionary(Of String, String) From {{"cmbXLSImportVerband", "Tabellenspalte B"}})
            h.Ausführen(Sub() h.Fenster.btnTabellePrüfenMitglieder.PerformClick())
            ' Replaces the workbook after the check, emptying Koch's association cell. The import
            ' reads the file again and does not use the checked data.
            File.Copy(Mappe({"Name", "Verband"}, {"Lehmann", "Schachclub"}, {"Koch", ""}), datei, True)
            h.Ausführen(Sub() h.Fenster.btnStartImportMitglieder.PerformClick())

            ' Only Lehmann is written, with association 2. Koch's row has no association and is
            ' skipped.
            Assert.Equal({"Lehmann|2"}, TestDatenbank.Zeilen("SELECT name, verband_id FROM verbandsmitglieder WHERE id > 10000003"))
            ' Koch is sheet row 3, because the header takes row 1.
            Assert.Contains(h.Systemmeldungen(), Function(m) m.Contains("enthält 1 Zeile(n), die nicht importiert werden konnte(n): 3"))
        End Using
    End Sub

    ''' <summary>
    ''' Eine leere Anrede importiert der Beitragsnehmer-Import als keine Anrede; eine Zeile mit einem
    ''' Versicherungsnamen in anderer Schreibweise schreibt er nicht und meldet sie.
    ''' </summary>
    <Fact>
    Public Sub ImportBeitragsnehmerMitLeererAnredeMeldetNichtImportierteZeilen()
        ' Nothing leaves the salutation cell blank. The second row spells the insurance name in
        ' lowercase.
        Dim datei = Mappe({"Mitglied", "Zweck", "Pferde", "Anrede", "Typ"},
                          {10000003, "Pferde Weber", 3, Nothing, "Pferdeversicherung"}, {10000001, "Pony Müller", 1, "Frau", "pferdeversicherung"})
        Using h As New Hauptfenster(daten:=Daten)
            ImportVorbereiten(h, datei, 1, New Dictionary(Of String, String) From {
                {"cmbXLSImportMitgliedsnummer", "Tabellenspalte A"}, {"cmbXLSImportVerwendungszweck", "Tabellenspalte B"}, {"cmbXLSImportGrundwert", "Tabellenspalte C"},
                {"cmbXLSImportVersicherungsnehmerAnrede", "Tabellenspalte D"}, {"cmbXLSImportVersicherungstyp", "Tabellenspalte E"}, {"cmbXLSImportSonderbeitrag", "Nein"}})
            h.Ausführen(Sub() h.Fenster.btnTabellePrüfenVersicherungen.PerformClick())
            ' The check does not object to the lowercase insurance name. Only the import skips
            ' that row.
            Assert.Contains(h.Meldungen, Function(m) m.Contains("keine Fehler"))
            h.Ausführen(Sub() h.Fenster.btnStartImportVersicherungen.PerformClick())

            ' The blank salutation is stored as 0.
            Assert.Equal({"10000003|Pferde Weber|0"}, TestDatenbank.Zeilen("SELECT mitglied_id, verwendungszweck, vn_anrede FROM versicherungsnehmer WHERE id > 2"))
            ' The skipped row is reported by its sheet row, 3.
            Assert.Contains(h.Systemmeldungen(), Function(m) m.Contains("enthält 1 Zeile(n), die nicht importiert werden konnte(n): 3"))
        End Using
    End Sub

#End Region

End Class
