Imports NOAH

''' <summary>
''' Lastschriften über das Hauptfenster: Einzel- und Massenbuchung als SEPA-XML und DTAUS, der
''' Buchungsverlauf mit seinen Filterfeldern, Buchungen als erfolgreich/erfolglos markieren und
''' fehlgeschlagene Buchungen wiederholen.
''' </summary>
Public Class BuchungenTests
    Implements IDisposable

    ''' <summary>Gruppen mit Gläubigerkonto 2 des Turnvereins, BIC-Liste und Unterrichtungsdaten (nicht für Weber). Das Konto 1
    ''' gehört zu keiner Gruppe mehr und wird nicht angeboten.</summary>
    Friend Const Daten As String = HauptfensterTests.Gruppen &
        "INSERT INTO konten (id, verband_id, bezeichnung, bank_institut, bank_inhaber, bank_konto, bank_blz, sepa_idnummer) VALUES (1, 9, 'Altkonto', 'Commerzbank', 'Aufgelöst e.V.', '7654321', '37040044', 'DE98ZZZ00000000001'), (2, 1, 'Beitragskonto', 'Deutsche Bank', 'Turnverein e.V.', '1234567', '10070000', 'DE98ZZZ09999999999');" &
        "INSERT INTO bicliste (bankleitzahl, bic, country) VALUES ('37040044', 'COBADEFFXXX', 'DE'), ('10070000', 'DEUTDEBBXXX', 'DE');" &
        "UPDATE verbandsmitglieder SET sepa_unterrichtung = '2024-01-15' WHERE id <> 10000003;" &
        "UPDATE versicherungsnehmer SET sepa_unterrichtung = '2024-01-15';"

    ''' <summary>Ordner für die erzeugten Dateien, nach dem Test gelöscht.</summary>
    Private ReadOnly _ordner As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "noah-buchung-" & Guid.NewGuid.ToString("N"))).FullName

    ''' <summary>
    ''' xUnit creates a new instance of this class for every test, so each test gets its own
    ''' temporary folder, and Dispose deletes it recursively along with every file that test wrote.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_ordner, True)
    End Sub

    ''' <summary>Antwort für frmQuellbank: Verfahren (0 SEPA, 1 DTA), Verwendungszweck (Nothing: unverändert), OK.</summary>
    Private Shared Function Quellbank(verfahren As Integer, Optional zweck As String = Nothing) As Action(Of Form)
        ' The returned action receives the shown dialog and casts it with DirectCast, so it throws
        ' InvalidCastException if it is queued for any form other than frmQuellbank. With zweck
        ' Nothing, the dialog's own purpose text is left as it was.
        Return Sub(f)
                   Dim q = DirectCast(f, frmQuellbank)
                   q.cmbVerfahren.SelectedIndex = verfahren
                   If zweck IsNot Nothing Then q.txtVerwendungszweck.Text = zweck
                   q.btnOK.PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Opens a fresh connection on every call and reads the whole table ordered by id, so Rows(0)
    ''' is always the booking with the lowest id and Rows(1) the next one.
    ''' </summary>
    Private Shared Function Buchungen() As DataTable
        Dim dt As New DataTable
        Using con = TestDatenbank.Verbindung()
            Call New MySqlDataAdapter("SELECT * FROM buchungen ORDER BY id", con).Fill(dt)
        End Using
        Return dt
    End Function

#Region "Abläufe"
    <Fact>
    Public Sub EinzelbuchungSEPASchreibtDateiBuchungMandatUndNotiz()
        ' Answers are queued in the order the dialogs appear: first the Quellbank choice, then the
        ' file path for the save dialog, then the message box.
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.ZeileWählen(10000002)
            h.Antworten.Enqueue(Quellbank(0, "Beitrag 2025 Müller"))
            h.Antworten.Enqueue(Path.Combine(_ordner, "einzel.xml"))
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            h.Klicken(h.Fenster.btnEinzelbuchung)

            ' In "Mueller" the umlaut from the typed purpose "Müller" has been transliterated in
            ' the SEPA text, and the creditor ID is the one of Konto 2, because Konto 1 belongs to
            ' no group.
            Dim xml = File.ReadAllText(Path.Combine(_ordner, "einzel.xml"))
            Assert.Contains("<SeqTp>FRST</SeqTp>", xml)
            Assert.Contains("<IBAN>DE89370400440532013000</IBAN>", xml)
            Assert.Contains("<InstdAmt Ccy=""EUR"">29.00</InstdAmt>", xml)
            Assert.Contains("<Ustrd>Beitrag 2025 Mueller</Ustrd>", xml)
            Assert.Contains("DE98ZZZ09999999999", xml)
            Dim b = Buchungen().Rows(0)
            ' CStr formats the decimal columns with the current culture, so the expected amounts
            ' use a decimal comma. Table 1 identifies the member groups.
            Assert.Equal({"1", "10000002", "29,00", "1", "SEPA", "5,00"}, {b("table"), b("fremdschluessel"), b("betrag"), b("erfolgreich"), b("methode"), b("zusatzbeitrag")}.Select(Function(o) CStr(o)).ToArray())
            ' A first SEPA debit stores the mandate together with the IBAN it was drawn from; the
            ' mass booking test relies on this row to send a follow-up debit later.
            Assert.Equal(1L, CLng(TestDatenbank.Wert("SELECT COUNT(*) FROM buchungen_mandate WHERE mandat_id = 10000002 AND iban = 'DE89370400440532013000'")))
            ' The note of type 97 refers back to the booking through its id after the prefix
            ' "#BUCHUNG".
            Assert.Equal("#BUCHUNG" & b("id").ToString, TestDatenbank.Wert("SELECT notiz FROM notizen WHERE typ = 97 AND `table` = 1 AND fremdschluessel = 10000002"))
            Assert.True(h.Lesen(Function() h.Fenster.dgBuchungen.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub EinzelbuchungDTAUSFürBeitragsnehmer()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("versicherung_1")
            h.ZeileWählen(1)
            h.Antworten.Enqueue(Quellbank(1))
            h.Antworten.Enqueue(Path.Combine(_ordner, "einzel.dta"))
            h.Antworten.Enqueue(MsgBoxResult.No)
            h.Klicken(h.Fenster.btnEinzelbuchung)

            Dim dta = File.ReadAllText(Path.Combine(_ordner, "einzel.dta"))
            ' The file starts with the header record, which carries bank code 10070000 from Konto
            ' 2, not the 37040044 of the unused Konto 1.
            Assert.StartsWith("0128ALK10070000", dta)
            ' C-Satz: Zahlungspflichtiger BLZ/Konto, Textschlüssel 05000, Auftraggeber BLZ/Konto, 60 + 2,50 EUR Verwaltungsgebühr
            Assert.Contains("C00000000" & "37040044" & "0532013000" & "0000000000000" & "05000 " & "00000000000" & "10070000" & "0001234567" & "00000006250", dta)
            Dim b = Buchungen().Rows(0)
            ' Table 2 identifies the insured entries. realkonto drops the leading zero of the
            ' padded account field "0532013000" from the C record and stores "532013000".
            Assert.Equal({"2", "1", "62,50", "1", "DTA", "2,50", "Kto: 532013000, BLZ: 37040044"}, {b("table"), b("fremdschluessel"), b("betrag"), b("erfolgreich"), b("methode"), b("verwaltungsgebuehr"), b("realkonto")}.Select(Function(o) CStr(o)).ToArray())
            ' The creditor name is padded to 27 characters and followed directly by the debtor's
            ' name, upper-cased, with Ü written as UE.
            Assert.Contains("TURNVEREIN E.V.".PadRight(27) & "PFERDE MUELLER", dta)
            ' DTAUS bookings write neither a mandate row nor a note, unlike the SEPA path.
            Assert.Equal(0L, CLng(TestDatenbank.Wert("SELECT COUNT(*) FROM buchungen_mandate")))
            Assert.Equal(0L, CLng(TestDatenbank.Wert("SELECT COUNT(*) FROM notizen")))
        End Using
    End Sub

    <Fact>
    Public Sub MassenbuchungSEPAÜberDieGezeigtenMitglieder()
        ' Member 10000001 already has a stored mandate with the same IBAN, so the two members of
        ' the group take different sequence types.
        Using h As New Hauptfenster(daten:=Daten & "INSERT INTO buchungen_mandate VALUES (10000001, 'DE89370400440532013000');")
            h.TabelleÖffnen("verband_1")
            h.Antworten.Enqueue(Quellbank(0, "Jahresbeitrag"))
            h.Antworten.Enqueue(Path.Combine(_ordner, "masse.xml"))
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            h.Klicken(h.Fenster.btnMassenbuchung)

            Dim xml = XDocument.Load(Path.Combine(_ordner, "masse.xml"))
            ' ToDictionary keys each PmtInf block by its SeqTp, so it throws if two blocks share a
            ' type. It also takes only the first EndToEndId per block, which is enough here
            ' because each block holds a single debit.
            Dim seq = xml.Descendants().Where(Function(x) x.Name.LocalName = "PmtInf").ToDictionary(
                Function(p) p.Descendants().First(Function(x) x.Name.LocalName = "SeqTp").Value,
                Function(p) p.Descendants().First(Function(x) x.Name.LocalName = "EndToEndId").Value)
            ' Mit gespeichertem Mandat Folgelastschrift, sonst Erstlastschrift
            Assert.Equal("10000001", seq("RCUR"))
            Assert.Equal("10000002", seq("FRST"))
            Assert.Contains("DE98ZZZ09999999999", xml.ToString())
            ' Sorting makes the check independent of insertion order. Only the two members shown
            ' in verband_1 are booked, not member 10000003 of verband_2.
            Assert.Equal({"10000001 24,00 1", "10000002 29,00 1"}, Buchungen().Rows.Cast(Of DataRow).Select(Function(r) r("fremdschluessel") & " " & r("betrag") & " " & r("erfolgreich")).OrderBy(Function(s) s).ToArray())
            ' Two mandates: the pre-seeded one for 10000001 plus the new first-debit mandate for
            ' 10000002.
            Assert.Equal(2L, CLng(TestDatenbank.Wert("SELECT COUNT(*) FROM buchungen_mandate")))
            Assert.Equal(2L, CLng(TestDatenbank.Wert("SELECT COUNT(*) FROM notizen WHERE typ = 97 AND notiz LIKE '#BUCHUNG%'")))
        End Using
    End Sub

    <Fact>
    Public Sub MassenbuchungDTAUSÜberDieGezeigtenBeitragsnehmer()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("versicherung_1")
            h.Antworten.Enqueue(Quellbank(1))
            h.Antworten.Enqueue(Path.Combine(_ordner, "masse.dta"))
            h.Antworten.Enqueue(MsgBoxResult.No)
            h.Klicken(h.Fenster.btnMassenbuchung)

            Dim dta = File.ReadAllText(Path.Combine(_ordner, "masse.dta"))
            ' E-Satz: zwei Lastschriften
            Assert.Contains("0128E     0000002", dta)
            ' Both insured entries of versicherung_1 must end up as successful DTA bookings.
            Assert.Equal(2, Buchungen().Rows.Cast(Of DataRow).Where(Function(r) CStr(r("table")) = "2" AndAlso CStr(r("methode")) = "DTA" AndAlso CStr(r("erfolgreich")) = "1").Count)
        End Using
    End Sub

    ''' <summary>Drei Buchungen: eine erfolgreiche und zwei fehlgeschlagene (Weber ohne SEPA-Unterrichtung).</summary>
    Private Const Verlauf As String = Daten &
        "INSERT INTO buchungen (id, `table`, fremdschluessel, betrag, verwendungszweck, erfolgreich, fehlermeldung, datum, methode, realkonto, verwaltungsgebuehr, zusatzbeitrag, zielkonto) VALUES " &
        "(1, 1, 10000001, 24, 'Beitrag 2024', 1, NULL, '2024-02-01', 'SEPA', 'alt', 0, 0, 'alt'), (2, 1, 10000002, 29, 'Beitrag 2024', 0, 'Konto erloschen', '2024-02-01', 'SEPA', 'alt', 0, 5, 'alt'), (3, 1, 10000003, 12, 'Beitrag 2024', 0, 'Widerspruch', '2024-02-01', 'DTA', 'alt', 0, 0, 'alt');"

    ''' <summary>
    ''' All three seeded bookings belong to table 1, so the count of 3 confirms the history is fully
    ''' loaded before a test selects rows by id.
    ''' </summary>
    Private Shared Sub VerlaufÖffnen(h As Hauptfenster)
        h.TabelleÖffnen("verband_1")
        h.Klicken(h.Fenster.btnBuchungsAnsicht)
        Assert.Equal(3, h.Lesen(Function() h.Fenster.dgBuchungen.Rows.Count))
    End Sub

    <Fact>
    Public Sub BuchungAlsErfolgreichUndAlsErfolglosMitGrundMarkieren()
        Using h As New Hauptfenster(daten:=Verlauf)
            VerlaufÖffnen(h)
            ' Booking 2 was seeded as failed, so this click flips it to successful.
            h.ZeileWählen(2, h.Fenster.dgBuchungen)
            h.Ausführen(Sub() h.Fenster.AlsErfolgreichMarkierenToolStripMenuItem.PerformClick())
            h.ZeileWählen(1, h.Fenster.dgBuchungen)
            h.Ausführen(Sub()
                            h.Fenster.txtGrund.Text = "Rücklastschrift"
                            ' No real keyboard is involved, so the protected OnKeyUp of the tool
                            ' strip host is called through reflection with Enter; this commits the
                            ' reason typed into txtGrund for the selected booking 1.
                            GetType(ToolStripControlHost).GetMethod("OnKeyUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(h.Fenster.txtGrund, {New KeyEventArgs(Keys.Enter)})
                        End Sub)
            Dim b = Buchungen()
            ' Row 0 is booking 1, which was successful before and now carries the reason as its
            ' error message.
            Assert.Equal("0 Rücklastschrift", b.Rows(0)("erfolgreich") & " " & b.Rows(0)("fehlermeldung"))
            Assert.Equal("1", CStr(b.Rows(1)("erfolgreich")))
            ' Marking a booking as successful also resets its date to today, replacing the seeded
            ' date.
            Assert.Equal(Date.Today, CDate(b.Rows(1)("datum")))
        End Using
    End Sub

    <Fact>
    Public Sub FehlgeschlageneBuchungWiederholen()
        Using h As New Hauptfenster(daten:=Verlauf)
            VerlaufÖffnen(h)
            ' Booking 2 is repeated as DTA. No message-box answer is queued, unlike in the
            ' first-time bookings above.
            h.ZeileWählen(2, h.Fenster.dgBuchungen)
            h.Antworten.Enqueue(Quellbank(1))
            h.Antworten.Enqueue(Path.Combine(_ordner, "wiederholt.dta"))
            h.Ausführen(Sub() h.Fenster.btnBuchungWiederholen.PerformClick())

            ' The trailer record of the new file counts exactly one debit.
            Assert.Contains("0128E     0000001", File.ReadAllText(Path.Combine(_ordner, "wiederholt.dta")))
            Dim b = Buchungen().Rows(1)
            Assert.Equal("1", CStr(b("erfolgreich")))
            ' zielkonto is overwritten from 'alt' with the creditor's holder, account and bank
            ' code of Konto 2.
            Assert.StartsWith("Turnverein e.V. (Konto 1234567 bei BLZ 10070000)", CStr(b("zielkonto")))
            Assert.True(h.Lesen(Function() h.Fenster.dgBuchungen.Visible))
            ' Refreshing the history after the repeat must not log an error from BuchungsAnsicht.
            Assert.DoesNotContain(h.Systemmeldungen(), Function(m) m.Contains("Fehler in BuchungsAnsicht"))
        End Using
    End Sub

    <Fact>
    Public Sub AlleFehlgeschlagenenBuchungenWiederholenHältNeueFehlerMitGrundFest()
        Using h As New Hauptfenster(daten:=Verlauf)
            VerlaufÖffnen(h)
            ' Both failed bookings 2 and 3 are repeated in one SEPA run.
            h.Antworten.Enqueue(Quellbank(0))
            h.Antworten.Enqueue(Path.Combine(_ordner, "alle.xml"))
            h.Ausführen(Sub() h.Fenster.btnAlleBuchungenWiederholen.PerformClick())

            Dim xml = File.ReadAllText(Path.Combine(_ordner, "alle.xml"))
            Assert.Contains("<EndToEndId>10000002</EndToEndId>", xml)
            ' Member 10000003 is the one excluded from the SEPA notification update in Daten, so
            ' it is left out of the file.
            Assert.DoesNotContain("10000003", xml)
            Assert.Contains("DE98ZZZ09999999999", xml)
            Dim b = Buchungen()
            Assert.Equal("1", CStr(b.Rows(1)("erfolgreich")))
            ' Rows(2) is booking 3. It stays failed, and its old reason 'Widerspruch' is replaced
            ' by the missing-notification message.
            Assert.Equal("0 Es ist kein Datum der SEPA-Unterrichtung (Mandat) eingetragen.", b.Rows(2)("erfolgreich") & " " & b.Rows(2)("fehlermeldung"))
            Assert.Equal(1L, CLng(TestDatenbank.Wert("SELECT COUNT(*) FROM buchungen_mandate WHERE mandat_id = 10000002")))
        End Using
    End Sub

    <Fact>
    Public Sub VomBuchungsverlaufZumGebuchtenMitgliedSpringen()
        Using h As New Hauptfenster(daten:=Verlauf)
            VerlaufÖffnen(h)
            ' Booking 3 belongs to member 10000003, who is in verband_2, while the history was
            ' opened from verband_1.
            h.ZeileWählen(3, h.Fenster.dgBuchungen)
            h.Ausführen(Sub() h.Fenster.ZuDiesemEintragInGruppentabelleSpringenToolStripMenuItem.PerformClick())
            Assert.Equal("verband_2", NOAH.Globales.strCurrentlySelected)
            Assert.False(h.Lesen(Function() h.Fenster.dgBuchungen.Visible))
            ' Only the booked member stays visible after the jump, because the group table is
            ' filtered to its id.
            Assert.Equal({10000003L}, h.Lesen(Function() h.Fenster.dgView.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible).Select(Function(r) CLng(r.Cells("id").Value)).ToArray()))
        End Using
    End Sub

    ''' <summary>Der Verlauf nach dem der anderen Gruppenart zeigt deren Spalten, und das Blättern behält das Fenster.</summary>
    <Theory>
    <InlineData("verband_1", "versicherung_1", "vn_name", "Versicherungsnehmer")>
    <InlineData("versicherung_1", "verband_1", "name", "Mitglied")>
    Public Sub VerlaufNachDemDerAnderenGruppenart(erste As String, zweite As String, spalte As String, kopf As String)
        ' Booking 4 for table 2 gives the insured group a history too, so both group types have
        ' rows to show.
        Using h As New Hauptfenster(daten:=Verlauf & "INSERT INTO buchungen (id, `table`, fremdschluessel, betrag, verwendungszweck, erfolgreich, fehlermeldung, datum, methode, realkonto, verwaltungsgebuehr, zusatzbeitrag, zielkonto) VALUES (4, 2, 1, 62.5, 'Pferde 2024', 1, NULL, '2024-02-01', 'SEPA', 'alt', 2.5, 0, 'alt');")
            ' The order matters: first type's history, page, close, then the other group type, its
            ' history, page, so column setup from the first view must not leak into the second.
            h.TabelleÖffnen(erste)
            h.Klicken(h.Fenster.btnBuchungsAnsicht)
            h.Blättern(h.Fenster.dgBuchungen)
            h.Klicken(h.Fenster.btnBuchungsAnsicht)
            h.TabelleÖffnen(zweite)
            h.Klicken(h.Fenster.btnBuchungsAnsicht)
            h.Blättern(h.Fenster.dgBuchungen)
            Assert.Equal(kopf, h.Lesen(Function() h.Fenster.dgBuchungen.Columns(spalte).HeaderText))
            Assert.DoesNotContain(h.Systemmeldungen(), Function(m) m.Contains("Es ist ein Fehler in"))
        End Using
    End Sub

    ''' <summary>Ein gespeichertes Ja erscheint angehakt: in einer Ja/Nein-Zusatzspalte der Gruppe und in "Erfolgreich".</summary>
    <Fact>
    Public Sub GespeichertesJaErscheintAngehakt()
        ' Turning the first additional column into a Boolean field and storing the text '1' for
        ' member 10000001 tests that the stored value is read as true.
        Using h As New Hauptfenster(daten:=Verlauf & "UPDATE spaltennamen SET feld_typ = 'Boolean' WHERE verbandspalte = 1; UPDATE verbandsmitglieder SET zusatzspalte1 = '1' WHERE id = 10000001;")
            h.TabelleÖffnen("verband_1")
            h.Blättern(h.Fenster.dgView)
            ' verband_1 shows members 10000001 and 10000002, and only the first has the stored
            ' '1'.
            Assert.Equal({True, False}, h.Lesen(Function() Angehakt(h.Fenster.dgView, "zusatzspalte1")))
            h.Klicken(h.Fenster.btnBuchungsAnsicht)
            ' Only booking 1 was seeded as successful, so the expected pattern shows it drawn in
            ' the third row of the history.
            Assert.Equal({False, False, True}, h.Lesen(Function() Angehakt(h.Fenster.dgBuchungen, "Erfolgreich")))
        End Using
    End Sub

    ''' <summary>Je Zeile, ob das Kontrollkästchen der Spalte mit Haken gezeichnet ist (dunkle Punkte im Kästchen).</summary>
    Private Shared Function Angehakt(dg As DataGridView, spalte As String) As Boolean()
        ' Clearing the selection keeps dark selection highlight colours from being mistaken for a
        ' check mark.
        dg.ClearSelection()
        Using bild As New Drawing.Bitmap(dg.Width, dg.Height)
            ' The grid is rendered into an off-screen bitmap the size of the control, so cell
            ' rectangles from GetCellDisplayRectangle map directly onto bitmap pixels.
            dg.DrawToBitmap(bild, New Drawing.Rectangle(0, 0, dg.Width, dg.Height))
            Return dg.Rows.Cast(Of DataGridViewRow).Select(Function(r)
                                                               ' With cutOverflow True, a cell that is not
                                                               ' displayed returns an empty rectangle, whose zero
                                                               ' width makes the row count as unchecked.
                                                               Dim zelle = dg.GetCellDisplayRectangle(dg.Columns(spalte).Index, r.Index, True)
                                                               Dim mitte As New Drawing.Point(zelle.X + zelle.Width \ 2, zelle.Y + zelle.Height \ 2)
                                                               ' Samples a 7×7 square from −3 to +3 around the cell
                                                               ' centre, and any one dark pixel counts as a tick.
                                                               Return zelle.Width > 0 AndAlso Enumerable.Range(-3, 7).Any(Function(dx) Enumerable.Range(-3, 7).Any(Function(dy)
                                                                                                                                                               Dim p = bild.GetPixel(mitte.X + dx, mitte.Y + dy)
                                                                                                                                                               ' Color components are Byte, and in VB Byte + Byte
                                                                                                                                                               ' stays Byte and would overflow, so R is widened to
                                                                                                                                                               ' Integer first. A white pixel sums to 765 and a
                                                                                                                                                               ' black one to 0; below 200 counts as dark.
                                                                                                                                                               Return CInt(p.R) + p.G + p.B < 200
                                                                                                                                                           End Function))
                                                           End Function).ToArray()
        End Using
    End Function

    ''' <summary>Der Sprung zum gebuchten Beitragseintrag 2 zeigt nur ihn, nicht auch Eintrag 12.</summary>
    <Fact>
    Public Sub VomBuchungsverlaufZumGebuchtenBeitragseintragSpringen()
        ' Eintrag12 adds a second insured entry whose id contains the digit 2, to catch a filter
        ' that matches text instead of the exact id.
        Using h As New Hauptfenster(daten:=Daten & HauptfensterTests.Eintrag12 &
            "INSERT INTO buchungen (id, `table`, fremdschluessel, betrag, verwendungszweck, erfolgreich, fehlermeldung, datum, methode, realkonto, verwaltungsgebuehr, zusatzbeitrag, zielkonto) VALUES (1, 2, 2, 72.5, 'Beitrag 2024', 1, NULL, '2024-02-01', 'SEPA', 'alt', 2.5, 0, 'alt');")
            h.TabelleÖffnen("versicherung_1")
            h.Klicken(h.Fenster.btnBuchungsAnsicht)
            h.ZeileWählen(1, h.Fenster.dgBuchungen)
            h.Ausführen(Sub() h.Fenster.ZuDiesemEintragInGruppentabelleSpringenToolStripMenuItem.PerformClick())
            ' After the jump the group grid holds just entry 2.
            Assert.Equal({2L}, h.Lesen(Function() h.Fenster.dgView.Rows.Cast(Of DataGridViewRow).Select(Function(r) CLng(r.Cells("id").Value)).ToArray()))
        End Using
    End Sub

    <Theory>
    <InlineData("fehlermeldung", "erfolg", 1)>
    <InlineData("fehlermeldung", "!erfolg&!Wider", 1)>
    <InlineData("methode", "=DTA|=SEPA", 3)>
    <InlineData("fremdschluessel", ">10000001", 2)>
    Public Sub FilterfelderDesBuchungsverlaufs(spalte As String, text As String, anzahl As Integer)
        Using h As New Hauptfenster(daten:=Verlauf)
            VerlaufÖffnen(h)
            ' Finds the filter box by its Tag holding the column name; Cast(Of TextBox) expects
            ' pnlFilters2 to contain only text boxes.
            Dim feld = h.Lesen(Function() h.Fenster.pnlFilters2.Controls.Cast(Of TextBox).First(Function(t) CStr(t.Tag) = spalte))
            Assert.True(h.Lesen(Function() feld.Visible))
            h.Ausführen(Sub() feld.Text = text)
            ' Worked counts on the three seeded bookings: every method is DTA or SEPA, giving 3.
            ' The ids above 10000001 are 10000002 and 10000003, giving 2. Excluding "erfolg" and
            ' "Wider" leaves only 'Konto erloschen', giving 1.
            Assert.Equal(anzahl, h.Lesen(Function() h.Fenster.dgBuchungen.Rows.Count))
        End Using
    End Sub
#End Region

#Region "Regeln und Fehlerwege"
    <Fact>
    Public Sub OhneGläubigerkontoKeineBuchung()
        ' Gruppen alone seeds no konten rows, so no group has a creditor account.
        Using h As New Hauptfenster(daten:=HauptfensterTests.Gruppen)
            h.TabelleÖffnen("verband_1")
            h.ZeileWählen(10000001)
            h.Klicken(h.Fenster.btnEinzelbuchung)
            Assert.Contains(h.Systemmeldungen(), Function(m) m.Contains("noch für keine Mitgliedergruppe ein Bankkonto"))
            Assert.Equal(0, Buchungen().Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AbgebrochenerSpeicherdialogSchreibtNichts()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.Antworten.Enqueue(Quellbank(0))
            ' Only the Quellbank answer is queued and no file path follows, so the save dialog
            ' ends without a path.
            h.Klicken(h.Fenster.btnMassenbuchung)
            Assert.Contains(h.Systemmeldungen(), Function(m) m.Contains("Buchungs-Dateierzeugung abgebrochen"))
            Assert.Equal(0, Buchungen().Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MitgliedOhneSEPAUnterrichtungWirdMitGrundAlsFehlgeschlagenGebucht()
        ' Member 10000003 in verband_2 has no SEPA notification date in Daten.
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_2")
            h.ZeileWählen(10000003)
            h.Antworten.Enqueue(Quellbank(0))
            h.Antworten.Enqueue(Path.Combine(_ordner, "weber.xml"))
            h.Antworten.Enqueue(MsgBoxResult.No)
            h.Klicken(h.Fenster.btnEinzelbuchung)
            Dim b = Buchungen().Rows(0)
            ' The booking is still stored, but as failed with the reason text. No mandate is saved
            ' and no file is written, because no debit qualified.
            Assert.Equal("0 Es ist kein Datum der SEPA-Unterrichtung (Mandat) eingetragen.", b("erfolgreich") & " " & b("fehlermeldung"))
            Assert.Equal(0L, CLng(TestDatenbank.Wert("SELECT COUNT(*) FROM buchungen_mandate")))
            Assert.False(File.Exists(Path.Combine(_ordner, "weber.xml")))
        End Using
    End Sub
#End Region

End Class
