Imports System.Reflection

''' <summary>
''' Notizen, Dokumente (Import, Öffnen, Bearbeiten, Löschen, Scan) und Vorlagen über das Hauptfenster,
''' danach die Regeln der Tabellenschlüssel und Kategorien.
''' </summary>
Public Class NotizenDokumenteTests

    ''' <summary>Gruppen aus HauptfensterTests, dazu je zwei Mails, Briefe und Buchungen mit ihren Notizen,
    ''' zwei Dokumente (eins zum Beitragseintrag 1) und eine Vorlage.</summary>
    Friend Const Daten As String = HauptfensterTests.Gruppen &
        "INSERT INTO mailhistory (id, datum, betreff, empfaenger, empfaenger_einzel, inhalt, tabelle, filters) VALUES (5, '2026-01-10 10:00', 'Einladung', 1, 'mueller@example.org', 'Hallo', 'verband_1', 'id=10000001;'), (6, '2026-01-11 10:00', 'Erinnerung', 1, 'schmidt@example.org', 'Hallo', 'verband_1', 'id=10000002;');" &
        "INSERT INTO briefhistory (id, datum, betreff, empfaenger, tabelle, filters, extension) VALUES (7, '2026-01-12 10:00', 'Brief', 1, 'verband_1', 'id=10000001;', 'doc'), (8, '2026-01-13 10:00', 'Brief 2', 1, 'verband_1', 'id=10000002;', 'doc');" &
        "INSERT INTO buchungen (id, `table`, fremdschluessel, betrag, verwendungszweck, erfolgreich, fehlermeldung, datum, methode, realkonto, verwaltungsgebuehr, zusatzbeitrag, zielkonto) VALUES (9, 1, 10000001, 24, 'Beitrag', 1, '', '2026-01-15', 'SEPA', 'k', 0, 0, 'z'), (10, 1, 10000002, 24, 'Beitrag', 1, '', '2026-01-15', 'SEPA', 'k', 0, 0, 'z');" &
        "INSERT INTO notizen (id, `table`, fremdschluessel, zeitpunkt, notiz, beschreibung, typ) VALUES (1, 1, 10000001, '2026-02-01 09:30', 'Rückruf', 'Anruf', 2), (2, 1, 10000001, '2026-01-10 10:00', '#EMAIL5', 'Einladung', 99), (3, 1, 10000001, '2026-01-12 10:00', '#BRIEF7', 'Brief', 98), (4, 1, 10000001, '2026-01-15 10:00', '#BUCHUNG9', 'Lastschrift', 97);" &
        "INSERT INTO dokumente (id, `table`, fremdschluessel, sekundaerschluessel, zeitpunkt, extension, typ, beschreibung) VALUES (1, 1, 10000001, 0, '2026-02-01 09:30', 'txt', 2, 'Vertrag'), (2, 1, 10000001, 1, '2026-02-02 09:30', 'txt', 0, 'Pferdepass');" &
        "INSERT INTO dokumente_blobs (dokumente_id, file) VALUES (1, 'Vertragstext'), (2, 'Pass');" &
        "INSERT INTO vorlagen (id, zeitpunkt, extension, typ, beschreibung) VALUES (1, '2026-02-01 09:30', 'doc', 1, 'Begrüßung');" &
        "INSERT INTO vorlagen_blobs (vorlagen_id, file) VALUES (1, 'Sehr geehrte');"

    ' ---------------------------------------------------------------- Notizen

    <Theory>
    <InlineData("verband_1", 1, 10000001)>
    <InlineData("versicherung_1", 3, 1)>
    <InlineData("mailingliste_1", 2, 1)>
    Public Sub NeueNotizGehörtZumGewähltenDatensatz(tabelle As String, tabellenschlüssel As Integer, id As Integer)
        ' The three InlineData rows pair each table with the number stored in the notes' table
        ' column and the id of the record that is selected. From the membership table, for
        ' example, a note must get 1 and 10000001.
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen(tabelle)
            ' The notes panel is opened first, because the new-note button and the subject and
            ' text fields belong to it.
            h.Klicken(h.Fenster.btnNotizen)
            h.Ausführen(Sub()
                            ' btnNeueNotiz3 starts a note of type 3, as the first assertion shows.
                            ' It is written to the database only when btnNotizEditieren is clicked
                            ' after the fields are filled.
                            h.Fenster.btnNeueNotiz3.PerformClick()
                            h.Fenster.txtBetreff.Text = "Termin"
                            h.Fenster.txtNachricht.Text = "Kostet 5 €"
                            h.Fenster.btnNotizEditieren.PerformClick()
                        End Sub)
            ' CONCAT_WS joins table, foreign key, type and text with single spaces, so one string
            ' checks all four columns. The euro sign must be stored as the marker xxEUROxx.
            Assert.Equal($"{tabellenschlüssel} {id} 3 Kostet 5 xxEUROxx", TestDatenbank.Wert("SELECT CONCAT_WS(' ', `table`, fremdschluessel, typ, notiz) FROM notizen WHERE beschreibung = 'Termin'"))
            ' Typ 3 steht in der dritten Kategorie, der Euro wieder als Zeichen
            Dim eintrag = h.Lesen(Function() h.Fenster.lvNotizen.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(1).Text = "Termin"))
            ' The category list is read with a zero-based index, so type 3 must appear under the
            ' header at index 2.
            Assert.Equal(NOAH.Globales.sNotizKategorien(2), eintrag.Group.Header)
            ' The item's Tag holds the full note text with the marker turned back into the euro
            ' sign.
            Assert.Equal("Kostet 5 €", eintrag.Tag)
        End Using
    End Sub

    <Fact>
    Public Sub NotizBearbeitenUndLöschen()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.Klicken(h.Fenster.btnNotizen)
            ' Daten seeds four notes for member 10000001: one typed call note (type 2) and three
            ' generated notes that point to mail 5, letter 7 and booking 9. The list therefore
            ' starts with four items.
            Assert.Equal(4, h.Lesen(Function() h.Fenster.lvNotizen.Items.Count))
            h.Ausführen(Sub()
                            NotizWählen(h, "Anruf")
                            h.Fenster.txtBetreff.Text = "Anruf erledigt"
                            h.Fenster.btnNotizEditieren.PerformClick()
                        End Sub)
            ' Only the subject was changed. The timestamp, the text and type 2 must keep their
            ' seeded values after saving.
            Assert.Equal("Anruf erledigt 2026-02-01 09:30:00 Rückruf 2", TestDatenbank.Wert("SELECT CONCAT_WS(' ', beschreibung, zeitpunkt, notiz, typ) FROM notizen WHERE id = 1"))
            ' Antworten supplies the reply for the next message box. Answering No to the delete
            ' question must leave all four rows in place.
            h.Antworten.Enqueue(MsgBoxResult.No)
            h.Ausführen(Sub()
                            NotizWählen(h, "Anruf erledigt")
                            h.Fenster.btnNotizLöschen.PerformClick()
                        End Sub)
            ' COUNT(*) is read back as a Long, so the expected value is written as 4L.
            Assert.Equal(4L, TestDatenbank.Wert("SELECT COUNT(*) FROM notizen"))
            ' Answering Yes this time removes note 1 from the database, and the list drops from
            ' four items to three.
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            h.Ausführen(Sub()
                            NotizWählen(h, "Anruf erledigt")
                            h.Fenster.btnNotizLöschen.PerformClick()
                        End Sub)
            Assert.Equal(0L, TestDatenbank.Wert("SELECT COUNT(*) FROM notizen WHERE id = 1"))
            Assert.Equal(3, h.Lesen(Function() h.Fenster.lvNotizen.Items.Count))
        End Using
    End Sub

    ''' <summary>Die Leertaste auf dem Speichern-Knopf, der nach dem Speichern noch den Fokus hatte, speichert nicht noch einmal.</summary>
    <Fact>
    Public Sub LeertasteNachDemSpeichernLässtDieNotiz()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.Klicken(h.Fenster.btnNotizen)
            h.Ausführen(Sub()
                            NotizWählen(h, "Anruf")
                            h.Fenster.txtBetreff.Text = "Anruf erledigt"
                            ' Focusing the button first leaves it in the state a mouse click would
                            ' leave it, so the Space key that follows reaches this same save
                            ' button.
                            h.Fenster.btnNotizEditieren.Focus() ' wie beim Klick mit der Maus
                            h.Fenster.btnNotizEditieren.PerformClick()
                        End Sub)
            ' Space is sent after the save has finished. The row must still hold the edited
            ' subject and the original text, so the extra key press must not change the stored
            ' note.
            h.Taste(Keys.Space)
            Assert.Equal("Anruf erledigt Rückruf", TestDatenbank.Wert("SELECT CONCAT_WS(' ', beschreibung, notiz) FROM notizen WHERE id = 1"))
        End Using
    End Sub

    ''' <summary>Eine erzeugte Notiz ist schreibgeschützt; ihr Verweis öffnet den Verlauf, gefiltert auf ihre Nummer.</summary>
    <Theory>
    <InlineData("Einladung", "dgMailing", 5)>
    <InlineData("Brief", "dgBriefe", 7)>
    <InlineData("Lastschrift", "dgBuchungen", 9)>
    Public Sub ErzeugteNotizFührtZumVerlauf(betreff As String, raster As String, nummer As Integer)
        ' Each case names a generated note by its description, the grid its reference leads to and
        ' the number in its #EMAIL, #BRIEF or #BUCHUNG reference (5, 7 and 9 in Daten).
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.Klicken(h.Fenster.btnNotizen)
            h.Ausführen(Sub() NotizWählen(h, betreff))
            ' Generated notes (types 99, 98 and 97 in Daten) must be read-only, so the save button
            ' is disabled as soon as one is selected.
            Assert.False(h.Lesen(Function() h.Fenster.btnNotizEditieren.Enabled))
            ' OnLinkClicked is protected on LinkLabel, so it is called through reflection with the
            ' first link of lnkNachricht. This raises LinkClicked as a user's click would.
            h.Ausführen(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(h.Fenster.lnkNachricht, {New LinkLabelLinkClickedEventArgs(h.Fenster.lnkNachricht.Links(0))}))
            ' Attribute arguments can only be constants, so the grid is passed by name and mapped
            ' to its control here.
            Dim dg = If(raster = "dgMailing", h.Fenster.dgMailing, If(raster = "dgBriefe", h.Fenster.dgBriefe, h.Fenster.dgBuchungen))
            Assert.False(h.Lesen(Function() h.Fenster.pnlNotizen.Visible))
            Assert.True(h.Lesen(Function() dg.Visible))
            ' The placeholder row for new entries is skipped. Exactly the referenced id must
            ' remain, which shows the history is filtered to that one entry.
            Assert.Equal({nummer}, h.Lesen(Function() dg.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CInt(r.Cells("id").Value)).ToArray()))
        End Using
    End Sub

    ''' <summary>Einträge, die außer der Reihe ihrer Gruppen kommen (zwei Lastschriften neuer als ein Memo und eine
    ''' Gesprächsnotiz, zwei Briefe neuer als ein Antrag und ein Vertrag): die Liste öffnen, schließen und wieder öffnen, das Fenster bleibt.</summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub AußerDerGruppenfolgeZweimalÖffnen(notizen As Boolean)
        ' The timestamps run against the category order. The two type-97 booking notes are newer
        ' than the type 1 and 2 notes, and the two type-5 letters are newer than the type 1 and 2
        ' documents.
        Using h As New Hauptfenster(daten:=HauptfensterTests.Gruppen &
            "INSERT INTO notizen (id, `table`, fremdschluessel, zeitpunkt, notiz, beschreibung, typ) VALUES (1, 1, 10000001, '2026-01-01 09:00', 'x', 'Memo', 1), (2, 1, 10000001, '2026-01-02 09:00', 'x', 'Anruf', 2), " &
            "(3, 1, 10000001, '2026-01-03 09:00', '#BUCHUNG1', 'Lastschrift 1', 97), (4, 1, 10000001, '2026-01-04 09:00', '#BUCHUNG2', 'Lastschrift 2', 97);" &
            "INSERT INTO dokumente (id, `table`, fremdschluessel, sekundaerschluessel, zeitpunkt, extension, typ, beschreibung) VALUES (1, 1, 10000001, 0, '2026-01-01 09:00', 'txt', 1, 'Antrag'), (2, 1, 10000001, 0, '2026-01-02 09:00', 'txt', 2, 'Vertrag'), " &
            "(3, 1, 10000001, 0, '2026-01-03 09:00', 'txt', 5, 'Brief 1'), (4, 1, 10000001, 0, '2026-01-04 09:00', 'txt', 5, 'Brief 2');")
            h.TabelleÖffnen("verband_1")
            ' Three clicks on the same button open the list, close it and open it again, so the
            ' list is built a second time in the same window.
            For Each mal In {1, 2, 3}
                h.Klicken(If(notizen, h.Fenster.btnNotizen, h.Fenster.btnDokumente))
            Next
            ' After reopening, all four seeded entries must be listed. No system message from the
            ' notes or documents click handler may report an error.
            Assert.Equal(4, h.Lesen(Function() If(notizen, h.Fenster.lvNotizen, h.Fenster.lvDokumente).Items.Count))
            Assert.DoesNotContain(h.Systemmeldungen(), Function(m) m.Contains("Fehler in " & If(notizen, "Notizen", "Dokumente") & "Handler"))
        End Using
    End Sub

    ' ---------------------------------------------------------------- Dokumente

    <Theory>
    <InlineData("verband_1", "1 10000001")>
    <InlineData("mailingliste_1", "2 1")>
    Public Sub DokumentAusDateiImportieren(tabelle As String, schlüssel As String)
        ' Each table gets its own temp file name, so the two theory cases never share a file.
        Dim datei = Path.Combine(Path.GetTempPath(), "noah-antrag-" & tabelle & ".pdf")
        ' The content only has to round-trip: the blob assertion below compares it byte for byte
        ' with this file.
        File.WriteAllBytes(datei, {37, 80, 68, 70, 0, 255})
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen(tabelle)
            h.Klicken(h.Fenster.btnDokumente)
            ' erst ohne Beschreibung (nichts geschieht), dann vollständig
            h.Antworten.Enqueue(CType(Sub(f As Form)
                                          Dim dlg = CType(f, NOAH.frmDokumentImportieren)
                                          dlg.txtPfad.Text = datei
                                          dlg.btnImport.PerformClick()
                                          dlg.txtBeschreibung.Text = "Antrag"
                                          ' Category index 3 must be saved as type 4, one above
                                          ' the index, and shown under sDokumentkategorien(3).
                                          dlg.cmbKategorie.SelectedIndex = 3
                                          dlg.btnImport.PerformClick()
                                      End Sub, Action(Of Form)))
            h.Ausführen(Sub() h.Fenster.AusDateiImportierenToolStripMenuItem.PerformClick())
            ' Secondary key 0 marks a document of the record itself, and the extension pdf is
            ' taken from the file name.
            Assert.Equal(schlüssel & " 0 pdf 4", TestDatenbank.Wert("SELECT CONCAT_WS(' ', `table`, fremdschluessel, sekundaerschluessel, extension, typ) FROM dokumente WHERE beschreibung = 'Antrag'"))
            Assert.Equal(File.ReadAllBytes(datei), TestDatenbank.Wert("SELECT file FROM dokumente_blobs b JOIN dokumente d ON d.id = b.dokumente_id WHERE beschreibung = 'Antrag'"))
            ' Once the import has finished, the source file must no longer be held open.
            Assert.False(Hauptfenster.Offen(datei))
            Assert.Equal(NOAH.Globales.sDokumentkategorien(3), h.Lesen(Function() h.Fenster.lvDokumente.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Antrag").Group.Header))
        End Using
    End Sub

    ''' <summary>Eine Datei über der Paketgrenze des Servers: der Fehler wird gemeldet, und es bleibt kein Dokument ohne Inhalt.</summary>
    <Fact>
    Public Sub ZuGroßesDokumentHinterlässtKeinenEintrag()
        Dim datei = Path.Combine(Path.GetTempPath(), "noah-gross.pdf")
        ' New Byte(n) {} creates n + 1 bytes, so the file is exactly one byte larger than
        ' max_allowed_packet. A limit of 1000, for example, would give 1001 bytes.
        File.WriteAllBytes(datei, New Byte(CInt(TestDatenbank.Wert("SELECT @@max_allowed_packet"))) {})
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.Klicken(h.Fenster.btnDokumente)
            h.Antworten.Enqueue(CType(Sub(f As Form)
                                          Dim dlg = CType(f, NOAH.frmDokumentImportieren)
                                          dlg.txtPfad.Text = datei
                                          dlg.txtBeschreibung.Text = "Groß"
                                          dlg.btnImport.PerformClick()
                                      End Sub, Action(Of Form)))
            h.Ausführen(Sub() h.Fenster.AusDateiImportierenToolStripMenuItem.PerformClick())
            ' The failed upload must be reported as an import error, and no dokumente row may be
            ' left behind for the description Groß.
            Assert.Contains(h.Systemmeldungen(), Function(m) m.Contains("Fehler beim Importieren"))
            Assert.Equal(0L, TestDatenbank.Wert("SELECT COUNT(*) FROM dokumente WHERE beschreibung = 'Groß'"))
        End Using
        ' The large file is deleted only after the window has been disposed.
        File.Delete(datei)
    End Sub

    <Fact>
    Public Sub DokumentÖffnenSchreibtTempDateiUndÖffnetSie()
        ' Öffner reports through Geöffnet which path the preview tried to open.
        Using h As New Hauptfenster(daten:=Daten), öffner As New Hauptfenster.Öffner
            h.TabelleÖffnen("verband_1")
            h.Klicken(h.Fenster.btnDokumente)
            h.Ausführen(Sub()
                            DokumentWählen(h, "Vertrag")
                            h.Fenster.btnDokumentvorschau.PerformClick()
                        End Sub)
            ' The preview writes the blob to a temp folder beside the program assembly, under the
            ' name tmp001 with the stored extension txt.
            Dim temp = Path.Combine(Path.GetDirectoryName(GetType(NOAH.frmMain).Assembly.Location), "temp", "tmp001.txt")
            Assert.Equal("Vertragstext", File.ReadAllText(temp))
            ' The path handed to Öffner must be that same temp file.
            Assert.Equal(temp, öffner.Geöffnet())
        End Using
    End Sub

    <Fact>
    Public Sub DokumentBearbeitenUndLöschen()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.Klicken(h.Fenster.btnDokumente)
            h.Ausführen(Sub()
                            DokumentWählen(h, "Vertrag")
                            h.Fenster.txtBeschreibung.Text = "Vertrag 2026"
                            ' Index 4 must be stored as type 5. The timestamp and secondary key 0
                            ' must not change when saving.
                            h.Fenster.cmbKategorie.SelectedIndex = 4
                            h.Fenster.btnDokumentSpeichern.PerformClick()
                        End Sub)
            Assert.Equal("Vertrag 2026 2026-02-01 09:30:00 5 0", TestDatenbank.Wert("SELECT CONCAT_WS(' ', beschreibung, zeitpunkt, typ, sekundaerschluessel) FROM dokumente WHERE id = 1"))
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            h.Ausführen(Sub()
                            DokumentWählen(h, "Vertrag 2026")
                            h.Fenster.btnDokumentLöschen.PerformClick()
                        End Sub)
            ' Adding both counts checks that deleting removes the row and its blob together;
            ' either one left behind gives more than 0.
            Assert.Equal(0L, TestDatenbank.Wert("SELECT (SELECT COUNT(*) FROM dokumente WHERE id = 1) + (SELECT COUNT(*) FROM dokumente_blobs WHERE dokumente_id = 1)"))
            Assert.DoesNotContain("Vertrag 2026", h.Lesen(Function() h.Fenster.lvDokumente.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()))
        End Using
    End Sub

    <Fact>
    Public Sub ScanSpeichertJedeSeiteAlsDokument()
        ' A fresh folder for each run holds the page images. The scan is pointed at it through
        ' NOAH_SCANORDNER below.
        Dim ordner = Path.Combine(Path.GetTempPath(), "noah-scan-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ordner)
        For Each seite In {"1", "2"}
            Using bild As New Drawing.Bitmap(20, 10)
                bild.Save(Path.Combine(ordner, "seite" & seite & ".png"), Drawing.Imaging.ImageFormat.Png)
            End Using
        Next
        Environment.SetEnvironmentVariable("NOAH_SCANORDNER", ordner)
        Try
            Using h As New Hauptfenster(daten:=Daten)
                h.TabelleÖffnen("verband_1")
                h.Klicken(h.Fenster.btnDokumente)
                ' One dialog action is queued per page, in page order. Page n gets the description
                ' Seite n and category index n, so page 1 is stored as type 2 and page 2 as type
                ' 3.
                For Each seite In {"1", "2"}
                    h.Antworten.Enqueue(CType(Sub(f As Form)
                                                  Dim pf = CType(f, NOAH.TwainGui.PicForm)
                                                  pf.txtBeschreibung.Text = "Seite " & seite
                                                  pf.cmbKategorie.SelectedIndex = CInt(seite)
                                                  pf.btnSpeichern.PerformClick()
                                              End Sub, Action(Of Form)))
                Next
                h.Ausführen(Sub() h.Fenster.DirektscanTwainToolStripMenuItem.PerformClick())
                ' The pages are still being stored after the click returns. The test therefore
                ' checks every 200 ms, for up to 30 seconds, until two blobs exist beyond the
                ' seeded document ids 1 and 2.
                Dim ende = Date.Now.AddSeconds(30)
                Do While CLng(TestDatenbank.Wert("SELECT COUNT(*) FROM dokumente_blobs WHERE dokumente_id > 2")) < 2 AndAlso Date.Now < ende
                    Threading.Thread.Sleep(200)
                Loop
                ' Both pages must be stored as jpg even though PNG files were supplied, and each
                ' must be attached to member 10000001.
                Assert.Equal("Seite 1 jpg 2 10000001;Seite 2 jpg 3 10000001", TestDatenbank.Wert("SELECT GROUP_CONCAT(CONCAT_WS(' ', beschreibung, extension, typ, fremdschluessel) ORDER BY id SEPARATOR ';') FROM dokumente WHERE id > 2"))
                Dim jpeg = CType(TestDatenbank.Wert("SELECT file FROM dokumente_blobs WHERE dokumente_id = 3"), Byte())
                ' The stored JPEG must decode and keep the 20-pixel width of the source image.
                Assert.Equal(20, Drawing.Image.FromStream(New MemoryStream(jpeg)).Width)
                ' Once scanning has finished, the main window must be usable again.
                Assert.True(h.Lesen(Function() h.Fenster.Enabled))
            End Using
        Finally
            ' Clearing the variable and deleting the folder in Finally stop later tests from
            ' picking up these pages, even when an assertion fails.
            Environment.SetEnvironmentVariable("NOAH_SCANORDNER", Nothing)
            Directory.Delete(ordner, True)
        End Try
    End Sub

    ''' <summary>Ohne Seite im Scanner endet der Scan ohne Dokument, und das Fenster ist wieder bedienbar.</summary>
    <Fact>
    Public Sub ScanOhneSeiteGibtFensterFrei()
        Dim ordner = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "noah-scan-" & Guid.NewGuid().ToString("N"))).FullName
        Environment.SetEnvironmentVariable("NOAH_SCANORDNER", ordner)
        Try
            Using h As New Hauptfenster(daten:=Daten)
                h.TabelleÖffnen("verband_1")
                h.Klicken(h.Fenster.btnDokumente)
                h.Ausführen(Sub() h.Fenster.DirektscanTwainToolStripMenuItem.PerformClick())
                Dim ende = Date.Now.AddSeconds(10)
                ' With no page available the scan ends without saving anything. The test waits up
                ' to 10 seconds for the window to be enabled again.
                Do Until h.Lesen(Function() h.Fenster.Enabled) OrElse Date.Now > ende
                    Threading.Thread.Sleep(200)
                Loop
                Assert.True(h.Lesen(Function() h.Fenster.Enabled))
                ' Only the two seeded documents may exist afterwards.
                Assert.Equal(2L, TestDatenbank.Wert("SELECT COUNT(*) FROM dokumente"))
            End Using
        Finally
            Environment.SetEnvironmentVariable("NOAH_SCANORDNER", Nothing)
            ' Deleting without recursion works only on an empty folder, and nothing was written to
            ' this one.
            Directory.Delete(ordner)
        End Try
    End Sub

    ' ---------------------------------------------------------------- Vorlagen

    <Fact>
    Public Sub VorlageImportieren()
        Dim datei = Path.Combine(Path.GetTempPath(), "noah-vorlage.doc")
        File.WriteAllText(datei, "Liebe Mitglieder")
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.Klicken(h.Fenster.btnVorlagen)
            h.Antworten.Enqueue(CType(Sub(f As Form)
                                          Dim dlg = CType(f, NOAH.frmDokumentImportieren)
                                          dlg.txtPfad.Text = datei
                                          dlg.txtBeschreibung.Text = "Rundbrief"
                                          dlg.cmbKategorie.SelectedIndex = 1
                                          dlg.btnImport.PerformClick()
                                      End Sub, Action(Of Form)))
            h.Ausführen(Sub() h.Fenster.btnVorlageNeu.PerformClick())
            ' Index 1 must be stored as type 2. CAST(file AS CHAR) reads the blob back as text so
            ' it can be compared with the file's content.
            Assert.Equal("doc 2 Liebe Mitglieder", TestDatenbank.Wert("SELECT CONCAT_WS(' ', extension, typ, CAST(file AS CHAR)) FROM vorlagen v JOIN vorlagen_blobs b ON b.vorlagen_id = v.id WHERE beschreibung = 'Rundbrief'"))
            ' An imported template is saved in vorlagen only. No row may appear in dokumente.
            Assert.Equal(0L, TestDatenbank.Wert("SELECT COUNT(*) FROM dokumente WHERE beschreibung = 'Rundbrief'"))
            Assert.Contains("Rundbrief", h.Lesen(Function() h.Fenster.lvVorlagen.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()))
        End Using
    End Sub

    <Fact>
    Public Sub VorlageÖffnenSchreibtTempDateiUndÖffnetSie()
        Using h As New Hauptfenster(daten:=Daten), öffner As New Hauptfenster.Öffner
            h.TabelleÖffnen("verband_1")
            h.Klicken(h.Fenster.btnVorlagen)
            h.Ausführen(Sub()
                            VorlageWählen(h, "Begrüßung")
                            h.Fenster.btnVorlageVorschau.PerformClick()
                        End Sub)
            ' The temp file uses the same naming as a document preview, here with the template's
            ' extension doc.
            Dim temp = Path.Combine(Path.GetDirectoryName(GetType(NOAH.frmMain).Assembly.Location), "temp", "tmp001.doc")
            Assert.Equal("Sehr geehrte", File.ReadAllText(temp))
            Assert.Equal(temp, öffner.Geöffnet())
        End Using
    End Sub

    <Fact>
    Public Sub VorlageBearbeitenUndLöschen()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.Klicken(h.Fenster.btnVorlagen)
            h.Ausführen(Sub()
                            VorlageWählen(h, "Begrüßung")
                            h.Fenster.txtVorlageBeschreibung.Text = "Begrüßung neu"
                            h.Fenster.cmbVorlageKategorie.SelectedIndex = 2
                            h.Fenster.btnVorlageSpeichern.PerformClick()
                        End Sub)
            ' Index 2 is stored as type 3, and the timestamp stays as seeded.
            Assert.Equal("Begrüßung neu 2026-02-01 09:30:00 3", TestDatenbank.Wert("SELECT CONCAT_WS(' ', beschreibung, zeitpunkt, typ) FROM vorlagen WHERE id = 1"))
            ' ein zweites Speichern, ohne die Vorlage neu zu wählen, lässt sie in ihrer Kategorie
            h.Ausführen(Sub() h.Fenster.btnVorlageSpeichern.PerformClick())
            Assert.Equal("Begrüßung neu 2026-02-01 09:30:00 3", TestDatenbank.Wert("SELECT CONCAT_WS(' ', beschreibung, zeitpunkt, typ) FROM vorlagen WHERE id = 1"))
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            h.Ausführen(Sub()
                            VorlageWählen(h, "Begrüßung neu")
                            h.Fenster.btnVorlageLöschen.PerformClick()
                        End Sub)
            ' Deleting the only template must empty both vorlagen and vorlagen_blobs.
            Assert.Equal(0L, TestDatenbank.Wert("SELECT (SELECT COUNT(*) FROM vorlagen) + (SELECT COUNT(*) FROM vorlagen_blobs)"))
            Assert.Equal(0, h.Lesen(Function() h.Fenster.lvVorlagen.Items.Count))
            ' Der gedrückte Knopf "Vorlagen" schließt die Ansicht wieder, wie ihn der Benutzer anklickt
            h.Ausführen(Sub() CType(h.Fenster.btnVorlagen.Anzeige, Button).PerformClick())
            Assert.False(h.Lesen(Function() h.Fenster.pnlVorlagen.Visible))
            ' Closing the templates view must bring back the main grid dgView.
            Assert.True(h.Lesen(Function() h.Fenster.dgView.Visible))
        End Using
    End Sub

    ' ---------------------------------------------------------------- Regeln

    ''' <summary>Dokumente eines Beitragseintrags liegen beim Mitglied (table 1) mit dem Eintrag als
    ''' Sekundärschlüssel und Typ 0; die Liste des Eintrags zeigt nur diese.</summary>
    <Fact>
    Public Sub DokumentEinesBeitragseintragsHängtAmMitglied()
        Dim datei = Path.Combine(Path.GetTempPath(), "noah-pass.txt")
        File.WriteAllText(datei, "Pass 2")
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("versicherung_1")
            h.Klicken(h.Fenster.btnDokumente)
            ' From versicherung_1 only documents with a secondary key must be listed: Pferdepass,
            ' but not the member's own Vertrag.
            Assert.Equal({"Pferdepass"}, h.Lesen(Function() h.Fenster.lvDokumente.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()))
            h.Antworten.Enqueue(CType(Sub(f As Form)
                                          Dim dlg = CType(f, NOAH.frmDokumentImportieren)
                                          dlg.txtPfad.Text = datei
                                          dlg.txtBeschreibung.Text = "Pass 2"
                                          dlg.btnImport.PerformClick()
                                      End Sub, Action(Of Form)))
            h.Ausführen(Sub() h.Fenster.AusDateiImportierenToolStripMenuItem.PerformClick())
            ' The new document must be attached to member 10000001 in table 1, with entry 1 as
            ' secondary key and type 0.
            Assert.Equal("1 10000001 1 0", TestDatenbank.Wert("SELECT CONCAT_WS(' ', `table`, fremdschluessel, sekundaerschluessel, typ) FROM dokumente WHERE beschreibung = 'Pass 2'"))
            ' The list must grow from one item to two.
            Assert.Equal(2, h.Lesen(Function() h.Fenster.lvDokumente.Items.Count))
        End Using
    End Sub

    ''' <summary>Dazu ein Dokument des Mitglieds 10000001 zum Beitragseintrag 12, dessen Nehmer vor dem des Eintrags 1 steht.</summary>
    Const DokumentZuEintrag12 As String = Daten & HauptfensterTests.Eintrag12 &
        "UPDATE versicherungsnehmer SET vn_name = 'Adler' WHERE id = 12;" &
        "INSERT INTO dokumente (id, `table`, fremdschluessel, sekundaerschluessel, zeitpunkt, extension, typ, beschreibung) VALUES (3, 1, 10000001, 12, '2026-02-03 09:30', 'txt', 0, 'Adlerpass');"

    ''' <summary>Das Mitglied sieht seine eigenen Dokumente nach Kategorie und die seiner Einträge je Eintrag, auch wenn
    ''' der Eintrag 12 vor dem Eintrag 1 gelesen wird.</summary>
    <Fact>
    Public Sub MitgliedZeigtDokumenteNachKategorieUndEintrag()
        Using h As New Hauptfenster(daten:=DokumentZuEintrag12)
            h.TabelleÖffnen("verband_1")
            h.Klicken(h.Fenster.btnDokumente)
            ' Group headers are collected by item text. Own documents are grouped by category
            ' (type 2 falls under sDokumentkategorien(1)), while each entry's documents go under
            ' its number and the holder's name.
            Dim gruppen = h.Lesen(Function() h.Fenster.lvDokumente.Items.Cast(Of ListViewItem).ToDictionary(Function(i) i.Text, Function(i) i.Group.Header))
            Assert.Equal(NOAH.Globales.sDokumentkategorien(1), gruppen("Vertrag"))
            Assert.Equal("Versicherungsnr. 1 - Müller, Hans", gruppen("Pferdepass"))
            Assert.Equal("Versicherungsnr. 12 - Adler, Zora", gruppen("Adlerpass"))
        End Using
    End Sub

    ''' <summary>Ein Beitragseintrag zeigt nur seine eigenen Dokumente, nicht die des Eintrags 12 desselben Mitglieds.</summary>
    <Fact>
    Public Sub BeitragseintragZeigtNurSeineDokumente()
        Using h As New Hauptfenster(daten:=DokumentZuEintrag12)
            h.TabelleÖffnen("versicherung_1")
            h.ZeileWählen(1)
            h.Klicken(h.Fenster.btnDokumente)
            ' Only Pferdepass may be listed. Adlerpass belongs to entry 12 of the same member and
            ' must not appear.
            Assert.Equal({"Pferdepass"}, h.Lesen(Function() h.Fenster.lvDokumente.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()))
        End Using
    End Sub

    ' ---------------------------------------------------------------- Hilfen

    Private Shared Sub NotizWählen(h As Hauptfenster, betreff As String)
        ' Clearing the selection first leaves exactly one item selected. Single throws if the
        ' subject is missing or appears more than once.
        h.Fenster.lvNotizen.SelectedItems.Clear()
        h.Fenster.lvNotizen.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(1).Text = betreff).Selected = True
    End Sub

    ''' <summary>
    ''' This follows the same pattern for documents, but matches on the item text, which is the
    ''' description.
    ''' </summary>
    Private Shared Sub DokumentWählen(h As Hauptfenster, beschreibung As String)
        h.Fenster.lvDokumente.SelectedItems.Clear()
        h.Fenster.lvDokumente.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = beschreibung).Selected = True
    End Sub

    ''' <summary>
    ''' This follows the same pattern for templates, so saving or deleting acts on this template
    ''' alone.
    ''' </summary>
    Private Shared Sub VorlageWählen(h As Hauptfenster, beschreibung As String)
        h.Fenster.lvVorlagen.SelectedItems.Clear()
        h.Fenster.lvVorlagen.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = beschreibung).Selected = True
    End Sub

End Class
