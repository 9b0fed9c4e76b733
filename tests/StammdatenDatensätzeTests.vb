''' <summary>
''' Stammdaten, Teil 2: Mitglieder, Beitragsnehmer und Emailadressen anlegen, bearbeiten, kopieren,
''' archivieren/reaktivieren, verschieben, SEPA-Unterrichtung und endgültiges Löschen, jeweils über
''' das Hauptfenster wie der Benutzer; danach die Regeln, auf denen diese Abläufe ruhen.
''' </summary>
Public Class StammdatenDatensätzeTests

    ''' <summary>
    ''' Reuses the group fixture from HauptfensterTests; by the assertions below it holds members
    ''' 10000001 and 10000002 in group 1, member 10000003 in group 2, two policyholders and three
    ''' email addresses.
    ''' </summary>
    Private Const Daten As String = HauptfensterTests.Gruppen

    ''' <summary>
    ''' Uses the same yyyy-MM-dd form in which TestDatenbank.Zeile renders DATE columns, so it can
    ''' be compared with whole result rows.
    ''' </summary>
    Private Shared ReadOnly Heute As String = Date.Today.ToString("yyyy-MM-dd")

    ''' <summary>Eine zweite Sparte mit id 3: die ids haben eine Lücke, die zweite Zeile der Auswahl ist id 3.</summary>
    Private Const SparteMitLücke As String = "INSERT INTO sparten (id, bezeichnung) VALUES (3, 'Jugend');"

#Region "Abläufe"

    <Fact>
    Public Sub MitgliedBearbeitenÜbernimmtDatenUndDatumAusDemRaster()
        ' School form 3 is the id behind the second list entry, so the trailing 3 in the expected
        ' row shows that the edit form stores the id and not the list position.
        Using h As New Hauptfenster(daten:=Daten & SparteMitLücke & "UPDATE verbandsmitglieder SET schulform = 3 WHERE id = 10000002;")
            h.TabelleÖffnen("verband_1")
            h.ZeileWählen(10000002)
            h.Klicken(h.Fenster.btnEditieren)
            ' The join date 2021-05-01 from the grid has to reach the date picker, shown here in
            ' dd.MM.yyyy form.
            Assert.Equal("01.05.2021", h.Lesen(Function() h.Fenster.dtpEintritt.Text))
            ' The queued answer feeds the IBAN prompt opened by btnAddIBAN: from DE02 1203 0000
            ' 0000 2020 51 the bank code 12030000 and the account 0000202051 are taken, and the
            ' account is stored as the number 202051.
            h.Antworten.Enqueue(Hauptfenster.Eingabe("DE02 1203 0000 0000 2020 51"))
            h.Ausführen(Sub()
                            h.Fenster.btnAddIBAN.PerformClick()
                            h.Fenster.txtName.Text = "Schmidt AG"
                            h.Fenster.btnMitgliedSpeichern.PerformClick()
                        End Sub)
            ' The SEPA notice stays NULL and the exit date keeps 4000-01-01, the value for "no
            ' date", because editing touches neither.
            Assert.Equal("Schmidt AG|2021-05-01|4000-01-01|NULL|12030000|202051|1|1|3",
                         TestDatenbank.Zeile("SELECT name, eintrittsdatum, austrittsdatum, sepa_unterrichtung, bank_blz, bank_konto, aktiv, verband_id, schulform FROM verbandsmitglieder WHERE id = 10000002"))
            Assert.Contains(h.Systemmeldungen(), Function(m) m.Contains("erfolgreich editiert"))
        End Using
    End Sub

    <Fact>
    Public Sub BeitragsnehmerBearbeitenUndKopieren()
        ' Puts policyholder 2 in division 3, the id behind the second entry of the selection, so
        ' both the edit and the copy must keep that id.
        Using h As New Hauptfenster(daten:=Daten & SparteMitLücke & "UPDATE versicherungsnehmer SET sparte = 3 WHERE id = 2;")
            h.TabelleÖffnen("versicherung_1")
            h.ZeileWählen(2)
            h.Ausführen(Sub() h.Fenster.btnEdit2.PerformClick())
            h.Ausführen(Sub()
                            h.Fenster.txtVerwendungszweck.Text = "Pferde Schmidt neu"
                            h.Fenster.btnVersicherungSpeichern.PerformClick()
                        End Sub)
            ' Row 2 is chosen again after saving so that the copy starts from the edited values.
            h.ZeileWählen(2)
            h.Ausführen(Sub() h.Fenster.btnVersicherungKopieren.PerformClick())
            h.Ausführen(Sub() h.Fenster.btnVersicherungSpeichern.PerformClick())
            ' The original row 2 and its copy with the next id, 3, must agree in every listed
            ' column, including the purpose text that was just changed and division 3.
            Dim erwartet = "Pferde Schmidt neu|10000002|2022-02-01|4000-01-01|1|10.00|Schmidt|3"
            Dim sql = "SELECT verwendungszweck, mitglied_id, abschlussdatum, enddatum, sonderbeitrag_nutzen, sonderbeitrag_wert, vn_name, sparte FROM versicherungsnehmer WHERE id = "
            Assert.Equal(erwartet, TestDatenbank.Zeile(sql & "2"))
            Assert.Equal(erwartet, TestDatenbank.Zeile(sql & "3"))
        End Using
    End Sub

    <Fact>
    Public Sub BeitragsnehmerNeuMitMitgliedssuche()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("versicherung_1")
            h.Klicken(h.Fenster.btnNeu)
            ' The queued action answers the member search dialog: it filters for Schmidt, selects
            ' the first hit and confirms, and the chosen number lands in txtVMitgliedsnr.
            h.Antworten.Enqueue(CType(Sub(f As Form)
                                          Dim suche = CType(f, NOAH.frmMitgliedID)
                                          suche.txtFilter.Text = "Schmidt"
                                          suche.dgMitglieder.Rows(0).Selected = True
                                          suche.btnOK.PerformClick()
                                      End Sub, Action(Of Form)))
            h.Ausführen(Sub() h.Fenster.btnSuche.PerformClick())
            Assert.Equal("10000002", h.Lesen(Function() h.Fenster.txtVMitgliedsnr.Text))
            h.Ausführen(Sub()
                            h.Fenster.txtVerwendungszweck.Text = "Pony Schmidt"
                            h.Fenster.txtGrundwert.Text = "1"
                            ' The German-formatted fee "1.002,5" is stored as 1002.50.
                            h.Fenster.txtGebühr.Text = "1.002,5"
                            h.Fenster.txtVNName.Text = "Schmidt"
                            h.Fenster.btnVersicherungSpeichern.PerformClick()
                        End Sub)
            ' A new policyholder starts active and with the "no date" end date 4000-01-01.
            Assert.Equal("10000002|1|4000-01-01|1002.50|1", TestDatenbank.Zeile("SELECT mitglied_id, versicherungs_id, enddatum, verwaltungsgebuehr, aktiv FROM versicherungsnehmer WHERE verwendungszweck = 'Pony Schmidt'"))
        End Using
    End Sub

    <Fact>
    Public Sub EmailadresseAnlegenBearbeitenUndLöschen()
        Using h As New Hauptfenster(daten:=Daten & SparteMitLücke & "UPDATE mailingliste SET schulform = 3 WHERE id = 2;")
            h.TabelleÖffnen("mailingliste_1")
            h.Klicken(h.Fenster.btnNeu)
            h.Ausführen(Sub()
                            h.Fenster.txtAdresse.Text = "neu@verein.example"
                            ' The third entry of the state list is stored as code C, while the new
                            ' address receives school form 1 and is active.
                            h.Fenster.cmbBundesland2.SelectedIndex = 2
                            h.Fenster.chkEMNewsletter.Checked = True
                            h.Fenster.btnEmailSpeichern.PerformClick()
                        End Sub)
            Assert.Equal("C|1|1", TestDatenbank.Zeile("SELECT bundesland, schulform, adresse_aktiv FROM mailingliste WHERE adresse = 'neu@verein.example'"))
            h.ZeileWählen(2)
            h.Klicken(h.Fenster.btnEditieren)
            h.Ausführen(Sub()
                            h.Fenster.txtAdresse.Text = "kita@verein.example"
                            h.Fenster.btnEmailSpeichern.PerformClick()
                        End Sub)
            ' Only the address changes; state B and school form 3 are taken over from the selected
            ' row.
            Assert.Equal("kita@verein.example|B|3", TestDatenbank.Zeile("SELECT adresse, bundesland, schulform FROM mailingliste WHERE id = 2"))
            h.ZeileWählen(1)
            ' For email addresses btnLöschen, after a Yes, removes the row outright (three rows
            ' become two, in both table and grid), while for members and policyholders the same
            ' button archives.
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            h.Klicken(h.Fenster.btnLöschen)
            Assert.Equal(2L, TestDatenbank.Wert("SELECT COUNT(*) FROM mailingliste"))
            Assert.Null(TestDatenbank.Zeile("SELECT id FROM mailingliste WHERE id = 1"))
            Assert.Equal(2, h.Lesen(Function() h.Fenster.dgView.Rows.Count))
        End Using
    End Sub

    <Fact>
    Public Sub MitgliedInAndereGruppeVerschieben()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.ZeileWählen(10000001)
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            ' The move is triggered from the drop-down entry carrying the target group's name and
            ' confirmed with Yes; the member then gets group 2 and leaves the group 1 view, which
            ' keeps one row.
            h.Ausführen(Sub() h.Fenster.btnVerschieben.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "Schachclub").PerformClick())
            Assert.Equal(2, CInt(TestDatenbank.Wert("SELECT verband_id FROM verbandsmitglieder WHERE id = 10000001")))
            Assert.Equal(1, h.Lesen(Function() h.Fenster.dgView.Rows.Count))
        End Using
    End Sub

    <Fact>
    Public Sub VomBeitragsnehmerZumMitgliedSpringen()
        ' The member is first moved to group 2, so the jump has to open the member's own group,
        ' verband_2, instead of the group currently shown, and filter it down to that single id.
        Using h As New Hauptfenster(daten:=Daten & "UPDATE verbandsmitglieder SET verband_id = 2 WHERE id = 10000002;")
            h.TabelleÖffnen("versicherung_1")
            h.ZeileWählen(2)
            h.Ausführen(Sub() h.Fenster.ToolStripMenuItem4.PerformClick())
            Assert.Equal("verband_2", h.Lesen(Function() NOAH.Globales.strCurrentlySelected))
            Assert.Equal({10000002}, h.Lesen(Function() h.Fenster.dgView.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("id").Value)).ToArray()))
        End Using
    End Sub

    <Fact>
    Public Sub SEPAUnterrichtungEinzelnUndFürAlleAngezeigten()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.ZeileWählen(10000002)
            ' The single SEPA notice dates only the selected member with today; 10000001 stays
            ' NULL.
            h.Klicken(h.Fenster.btnUnterrichtungEinzel)
            Assert.Equal("NULL|" & Heute, TestDatenbank.Zeile("SELECT (SELECT sepa_unterrichtung FROM verbandsmitglieder WHERE id = 10000001), (SELECT sepa_unterrichtung FROM verbandsmitglieder WHERE id = 10000002)"))
            h.TabelleÖffnen("versicherung_1")
            ' The mass SEPA notice applies to every policyholder displayed, here both rows.
            h.Klicken(h.Fenster.btnUnterrichtungMasse)
            Assert.Equal(2L, TestDatenbank.Wert("SELECT COUNT(*) FROM versicherungsnehmer WHERE sepa_unterrichtung = CURRENT_DATE()"))
        End Using
    End Sub

    <Fact>
    Public Sub MitgliedEndgültigLöschenNimmtSeineBeitragsnehmerMit()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.ZeileWählen(10000001)
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            ' Deleting member 10000001 also removes its policyholder: members go from 3 to 2 and
            ' policyholders from 2 to 1.
            h.Klicken(h.Fenster.btnDatensatzLöschenEinzel)
            Assert.Equal("2|1", TestDatenbank.Zeile("SELECT (SELECT COUNT(*) FROM verbandsmitglieder), (SELECT COUNT(*) FROM versicherungsnehmer)"))
            Assert.Equal(1, h.Lesen(Function() h.Fenster.dgView.Rows.Count))
        End Using
    End Sub

    <Fact>
    Public Sub AlleAngezeigtenBeitragsnehmerEndgültigLöschen()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("versicherung_1")
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            ' Mass deletion empties the displayed policyholders but leaves all three members.
            h.Klicken(h.Fenster.btnDatensatzLöschenMasse)
            Assert.Equal(0L, TestDatenbank.Wert("SELECT COUNT(*) FROM versicherungsnehmer"))
            Assert.Equal(3L, TestDatenbank.Wert("SELECT COUNT(*) FROM verbandsmitglieder"))
        End Using
    End Sub

#End Region

#Region "Regeln"

    ''' <summary>
    ''' Archivieren setzt aktiv = 0 und das Austritts-/Enddatum auf heute, solange dort noch 4000-01-01
    ''' steht; Reaktivieren setzt aktiv = 1 und 4000-01-01 (Mitglieder und Beitragsnehmer je eigener Zweig).
    ''' </summary>
    <Theory>
    <InlineData("verband_1", 10000001, "verbandsmitglieder", "austrittsdatum")>
    <InlineData("versicherung_1", 1, "versicherungsnehmer", "enddatum")>
    Public Sub ArchivierenSetztHeuteReaktivierenDasKeinDatum(tabelle As String, id As Integer, sqlTabelle As String, datum As String)
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen(tabelle)
            h.ZeileWählen(id)
            ' The query is built from the theory parameters, so one check serves both tables and
            ' their differently named date columns.
            Dim sql = "SELECT aktiv, " & datum & " FROM " & sqlTabelle & " WHERE id = " & id
            h.Klicken(h.Fenster.btnLöschen)
            Assert.Equal("0|" & Heute, TestDatenbank.Zeile(sql))
            ' After archiving, the same button switches to "Reaktivieren", so the second click
            ' undoes the first.
            Assert.Equal("Reaktivieren", h.Lesen(Function() h.Fenster.btnLöschen.Text))
            h.Klicken(h.Fenster.btnLöschen)
            Assert.Equal("1|4000-01-01", TestDatenbank.Zeile(sql))
        End Using
    End Sub

    <Fact>
    Public Sub ArchivierenBehältEinEchtesAustrittsdatum()
        ' An exit date other than 4000-01-01 is already set, so archiving must keep 2023-06-30 and
        ' only clear aktiv.
        Using h As New Hauptfenster(daten:=Daten & "UPDATE verbandsmitglieder SET austrittsdatum = '2023-06-30' WHERE id = 10000003;")
            h.TabelleÖffnen("verband_2")
            h.ZeileWählen(10000003)
            h.Ausführen(Sub() h.Fenster.btnArchiv.PerformClick())
            Assert.Equal("0|2023-06-30", TestDatenbank.Zeile("SELECT aktiv, austrittsdatum FROM verbandsmitglieder WHERE id = 10000003"))
        End Using
    End Sub

    <Fact>
    Public Sub PflichtfelderVerhindernDasSpeichernBisSieGefülltSind()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_2")
            h.Klicken(h.Fenster.btnNeu)
            h.Ausführen(Sub()
                            h.Fenster.txtName.Text = "Neumann"
                            h.Fenster.btnMitgliedSpeichern.PerformClick()
                        End Sub)
            ' With only the name filled in, saving writes nothing and the edit panel stays open.
            Assert.Equal(0L, TestDatenbank.Wert("SELECT COUNT(*) FROM verbandsmitglieder WHERE name = 'Neumann'"))
            Assert.True(h.Lesen(Function() h.Fenster.pnlMitgliedEditieren.Visible))
            h.Ausführen(Sub()
                            h.Fenster.txtBeitrag.Text = "1.012,5"
                            h.Fenster.btnMitgliedSpeichern.PerformClick()
                        End Sub)
            ' Once the fee is filled in, the member is stored in group 2 of the open table
            ' verband_2, with fee 1012.50, active, without an exit date and with today as join
            ' date.
            Assert.Equal("2|1012.50|1|4000-01-01|" & Heute, TestDatenbank.Zeile("SELECT verband_id, beitrag, aktiv, austrittsdatum, eintrittsdatum FROM verbandsmitglieder WHERE name = 'Neumann'"))
        End Using
    End Sub

    <Fact>
    Public Sub BeitragsnehmerBrauchtAchtstelligeMitgliedsnummer()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("versicherung_1")
            h.Klicken(h.Fenster.btnNeu)
            h.Ausführen(Sub()
                            ' The member number has only seven digits, so saving is refused and
                            ' the two policyholders of the fixture remain.
                            h.Fenster.txtVMitgliedsnr.Text = "1000000"
                            h.Fenster.txtVerwendungszweck.Text = "Pony"
                            h.Fenster.txtGrundwert.Text = "1"
                            h.Fenster.txtGebühr.Text = "0"
                            h.Fenster.txtVNName.Text = "Pony"
                            h.Fenster.btnVersicherungSpeichern.PerformClick()
                        End Sub)
            Assert.Equal(2L, TestDatenbank.Wert("SELECT COUNT(*) FROM versicherungsnehmer"))
        End Using
    End Sub

    <Fact>
    Public Sub UngültigeIBANLässtKontoUndBLZStehen()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("versicherung_1")
            h.ZeileWählen(1)
            h.Klicken(h.Fenster.btnEditieren)
            ' The check digits differ from those of the valid IBAN in the first test with the same
            ' digits, so the IBAN is rejected and account 532013000 and bank code 37040044 stay as
            ' they were.
            h.Antworten.Enqueue(Hauptfenster.Eingabe("DE03 1203 0000 0000 2020 51"))
            h.Ausführen(Sub() h.Fenster.Button1.PerformClick())
            Assert.Contains("Die eingegebene IBAN ist ungültig!", h.Meldungen)
            Assert.Equal("532013000|37040044", h.Lesen(Function() h.Fenster.txtVNKonto.Text & "|" & h.Fenster.txtVNBLZ.Text))
        End Using
    End Sub

    ''' <summary>
    ''' Beim Löschen eines Beitragsnehmers gehen seine Notizen (table 3) und
    ''' Dokumente (table 1, sekundaerschluessel = seine id); die der Emailadresse mit derselben id
    ''' (table 2) bleiben.
    ''' </summary>
    <Fact>
    Public Sub BeitragsnehmerLöschenNimmtNurSeineNotizenUndDokumente()
        ' Notes 1 and 2 share foreign key 1 but belong to table 3 (policyholder) and table 2
        ' (email address); document 1 is attached to member 10000001 with secondary key 1, and
        ' document 2 to email address 1.
        Using h As New Hauptfenster(daten:=Daten &
            "INSERT INTO notizen (id, `table`, fremdschluessel, zeitpunkt, notiz, beschreibung, typ) VALUES (1, 3, 1, NOW(), 'n', 'Beitragsnehmer', 1), (2, 2, 1, NOW(), 'n', 'Emailadresse', 1);" &
            "INSERT INTO dokumente (id, `table`, fremdschluessel, sekundaerschluessel, zeitpunkt, extension, typ, beschreibung) VALUES (1, 1, 10000001, 1, NOW(), 'pdf', 0, 'Beitragsnehmer'), (2, 2, 1, 0, NOW(), 'pdf', 1, 'Emailadresse');" &
            "INSERT INTO dokumente_blobs (dokumente_id, file) VALUES (1, 'a'), (2, 'b');")
            h.TabelleÖffnen("versicherung_1")
            h.ZeileWählen(1)
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            h.Klicken(h.Fenster.btnDatensatzLöschenEinzel)
            ' Only the email address side survives: its note, its document and blob 2.
            Assert.Equal("Emailadresse|Emailadresse|2", TestDatenbank.Zeile("SELECT (SELECT GROUP_CONCAT(beschreibung) FROM notizen), (SELECT GROUP_CONCAT(beschreibung) FROM dokumente), (SELECT GROUP_CONCAT(dokumente_id) FROM dokumente_blobs)"))
        End Using
    End Sub

#End Region

End Class
