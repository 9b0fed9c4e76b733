Imports System.Reflection
Imports System.Drawing

''' <summary>
''' Die Ansicht: Filterboxen über dem Raster, neu laden, Einfärben und Sortieren, Ansichtsprofile
''' (anwenden und verwalten), Spezialselektion und Beitragssummen – über das Hauptfenster.
''' </summary>
Public Class AnsichtTests

    ''' <summary>Die Gruppen der Hauptfenster-Tests, dazu ein ausgetretenes Mitglied ohne Telefon und ein Profil.</summary>
    Private Const Daten As String = HauptfensterTests.Gruppen &
        "INSERT INTO verbandsmitglieder (id, verband_id, name, bundesland, schulform, strasse, plz, ort, telefon, fax, email, ansprechpartner_anrede, ansprechpartner_name, ansprechpartner_vorname, eintrittsdatum, austrittsdatum, aktiv, beitrag, zusatzbeitrag, bank_institut, bank_blz, bank_konto, bank_inhaber, old_id, kommentar, zusatzspalte1, zusatzspalte2, zusatzspalte3, email_aktiv) VALUES " &
        "(10000004, 1, 'Alt AG', 'A', 1, 'Gasse 4', '50668', 'Köln', '', '', 'alt@example.org', 1, 'Alt', 'Otto', '2010-01-01', '2015-12-31', 0, 36, 0, 'Commerzbank', '37040044', '532013000', 'Otto Alt', '0', '', '', '', '', 0);" &
        "INSERT INTO sichtprofile (id, profilname, originalstation, tabellentyp, spalten_sichtbar, spalten_reihenfolge, spalten_filter, sortierung) VALUES " &
        "(1, 'Köln', 'ANDERE', 'verband', '100111111111111111111111111111', '030102000405060708091011121314151617181920212223242526272829', 'ort=Köln;\r\n', '03-desc');"

    ''' <summary>
    ''' Collects the id of every grid row in display order, so each assertion on it checks sort
    ''' order as well as membership.
    ''' </summary>
    Private Shared Function Ids(h As Hauptfenster) As Integer()
        Return h.Lesen(Function() h.Fenster.dgView.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("id").Value)).ToArray())
    End Function

    ''' <summary>Wendet das Profil "Köln" über das Menü "Ansichtsprofile" an, wie der Benutzer.</summary>
    Private Shared Sub ProfilKölnAnwenden(h As Hauptfenster)
        ' Picks the first RibbonButton titled "Köln" from the Ansichtsprofile drop-down and clicks
        ' it; First throws if the seeded profile is missing from the menu, and that fails the
        ' test.
        h.Klicken(h.Lesen(Function() h.Fenster.btnSichten.DropDownItems.OfType(Of RibbonButton).First(Function(b) b.Text = "Köln")))
    End Sub

    ''' <summary>Ein Klick der Maus auf einen Spaltenkopf (Mono sortiert dort und meldet danach das Ereignis).</summary>
    Private Shared Sub KopfKlicken(h As Hauptfenster, spalte As String)
        h.Ausführen(Sub()
                        Dim dg = h.Fenster.dgView
                        ' OnColumnHeaderMouseClick is protected, so it is looked up with NonPublic
                        ' reflection and called on the grid itself instead of raising the event
                        ' from outside.
                        Dim m = GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic)
                        ' Row index -1 marks the header row; the column index comes from the
                        ' column's name, and the 5,5 offsets and single left click mimic a plain
                        ' mouse click.
                        m.Invoke(dg, {New DataGridViewCellMouseEventArgs(dg.Columns(spalte).Index, -1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
                    End Sub)
    End Sub

    ''' <summary>
    ''' Each Filterbox must line up with the column below it, and typing into one must filter the
    ''' rows and update the filtered-record counter.
    ''' </summary>
    <Fact>
    Public Sub FilterboxFiltertUndStehtÜberIhrerSpalte()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            ' Über jeder ganz gezeigten Spalte steht ihre Box, so breit wie sie.
            Dim lage = h.Lesen(Function()
                                   Dim dg = h.Fenster.dgView
                                   ' Only visible columns whose clipped display rectangle ends
                                   ' within the grid's width are checked, so columns cut off at
                                   ' the right edge do not take part.
                                   Return dg.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible AndAlso dg.GetColumnDisplayRectangle(c.Index, True).Right <= dg.Width).Select(Function(c)
                                                                                                                                                                                ' Filter boxes are matched to columns by Tag equal
                                                                                                                                                                                ' to the column name; First throws for a column that
                                                                                                                                                                                ' has no box, and that fails the test.
                                                                                                                                                                                Dim t = h.Fenster.pnlFilters.Controls.Cast(Of TextBox).First(Function(b) CStr(b.Tag) = c.Name)
                                                                                                                                                                                ' The left edge may be off by one pixel, but the
                                                                                                                                                                                ' width must match the column exactly.
                                                                                                                                                                                Return t.Visible AndAlso Math.Abs(t.Left - dg.GetColumnDisplayRectangle(c.Index, True).X) <= 1 AndAlso t.Width = c.Width
                                                                                                                                                                            End Function).ToList()
                               End Function)
            ' Assert.All passes on an empty list, so requiring more than three checked columns
            ' keeps the layout check from passing vacuously.
            Assert.True(lage.Count > 3)
            Assert.All(lage, Sub(passt) Assert.True(passt))

            h.Ausführen(Sub() h.Filterbox("ort").Text = "Köln")
            ' The seeded Alt AG has ort Köln, so the inactive member 10000004 shows up next to
            ' 10000001.
            Assert.Equal({10000001, 10000004}, Ids(h))
            Assert.Equal("Datensätze gefiltert: 2", h.Lesen(Function() h.Fenster.lblDatensätze2.Text))
        End Using
    End Sub

    ''' <summary>Ganz nach rechts geblättert zur Mailingliste (weniger Spalten) wechseln: das Fenster bleibt, ohne Fehlermeldung.</summary>
    <Fact>
    Public Sub TabellenwechselNachBlätternNachRechts()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            ' Scrolls the grid fully to the right before switching. The mailing list has fewer
            ' columns, so the old scroll position has no counterpart in the new table.
            h.Blättern(h.Fenster.dgView)
            h.TabelleÖffnen("mailingliste_1")
            Assert.Equal({1, 2}, Ids(h))
            Assert.True(h.Lesen(Function() h.Fenster.dgView.Visible))
            ' The window staying usable is not enough; no system message may report an error
            ' either.
            Assert.DoesNotContain(h.Systemmeldungen(), Function(m) m.Contains("Es ist ein Fehler in"))
        End Using
    End Sub

    ''' <summary>
    ''' Records written to the database behind the window's back appear after Refresh, and the
    ''' selected row stays selected.
    ''' </summary>
    <Fact>
    Public Sub NeuLadenZeigtNeueDatensätzeUndBehältDieAuswahl()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.ZeileWählen(10000002)
            ' The insert goes straight to the database, so only the refresh can bring the row into
            ' the grid. aktiv 1 and an austrittsdatum far in the future make it an active member.
            TestDatenbank.Ausführen("INSERT INTO verbandsmitglieder (id, verband_id, name, bundesland, schulform, strasse, plz, ort, telefon, fax, email, ansprechpartner_anrede, ansprechpartner_name, ansprechpartner_vorname, eintrittsdatum, austrittsdatum, aktiv, beitrag, zusatzbeitrag, bank_institut, bank_blz, bank_konto, bank_inhaber, old_id, kommentar, zusatzspalte1, zusatzspalte2, zusatzspalte3) VALUES " &
                                    "(10000005, 1, 'Neu eV', 'A', 1, 'Platz 5', '50670', 'Köln', '', '', '', 1, 'Neu', 'Nina', '2024-01-01', '4000-01-01', 1, 24, 0, '', '', '', '', '0', '', '', '', '')")
            h.Klicken(h.Fenster.btnRefresh)
            ' The new id 10000005 sorts last, and 10000004 is still listed because no filter is
            ' set.
            Assert.Equal({10000001, 10000002, 10000004, 10000005}, Ids(h))
            Assert.Equal(10000002, h.Lesen(Function() CInt(h.Fenster.dgView.SelectedRows(0).Cells("id").Value)))
        End Using
    End Sub

    ''' <summary>
    ''' Inactive rows must keep their orange colouring after a header click has reordered the rows.
    ''' </summary>
    <Fact>
    Public Sub InaktiveZeilenOrangeAuchNachSortierenPerKopfklick()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            KopfKlicken(h, "name")
            ' Ascending by name puts Alt AG (10000004) first, ahead of the two active members.
            Assert.Equal({10000004, 10000001, 10000002}, Ids(h))
            Dim farben = h.Lesen(Function() h.Fenster.dgView.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.DefaultCellStyle.ForeColor).ToArray())
            ' The orange sits on the inactive row 10000004 in its new first position, so the
            ' colour follows the record rather than the row position.
            Assert.Equal({Color.DarkOrange, Color.Black, Color.Black}, farben)
        End Using
    End Sub

    ''' <summary>
    ''' The seeded profile has visibility string 1001111…, so column positions 1 and 2 are hidden.
    ''' Its order string read as two-digit pairs is 03 01 02 00 04 …, which puts column 03 in slot 0
    ''' and column 00 in slot 3. Its sort is 03-desc.
    ''' </summary>
    <Fact>
    Public Sub AnsichtsprofilAnwendenSetztSpaltenSortierungUndFilter()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            ProfilKölnAnwenden(h)
            Dim dg = h.Fenster.dgView
            Assert.Equal({False, False, True}, h.Lesen(Function() {dg.Columns("bundesland").Visible, dg.Columns("sparte").Visible, dg.Columns("name").Visible}))
            ' Consistent with the order pairs: name takes display slot 0 and id slot 3, while
            ' strasse keeps slot 4.
            Assert.Equal({3, 0, 1, 2, 4}, h.Lesen(Function() {"id", "name", "bundesland", "sparte", "strasse"}.Select(Function(s) dg.Columns(s).DisplayIndex).ToArray()))
            Assert.Equal("Köln", h.Filterbox("ort").Text)
            ' Köln gefiltert, nach Organisation absteigend
            Assert.Equal({10000001, 10000004}, Ids(h))
            ' A hidden column's Filterbox is hidden with it.
            Assert.False(h.Lesen(Function() h.Filterbox("bundesland").Visible))
        End Using
    End Sub

    ''' <summary>Ein Profil mit Filter auf Newsletter (email_aktiv) im Editor geöffnet und wieder gespeichert
    ''' filtert nicht auch e-Mail: angewandt zeigt es die Mitglieder mit Newsletter.</summary>
    <Fact>
    Public Sub ProfilMitNewsletterFilterNachSpeichernImEditor()
        ' Replaces the ort filter with email_aktiv=1, so the Köln restriction disappears and
        ' 10000002 can show up.
        Using h As New Hauptfenster(daten:=Daten & "UPDATE sichtprofile SET spalten_filter = 'email_aktiv=1;' WHERE id = 1;")
            h.TabelleÖffnen("verband_1")
            h.Klicken(h.Fenster.btnSichtProfile)
            h.Ausführen(Sub()
                            h.Fenster.lvSichtprofile.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Köln").Selected = True
                            h.Fenster.btnSPSpeichern.PerformClick()
                        End Sub)
            ' Trim allows for trailing whitespace in the stored filter, such as the CR LF in the
            ' seeded value, while the filter itself must come back unchanged.
            Assert.Equal("email_aktiv=1;", CStr(TestDatenbank.Wert("SELECT spalten_filter FROM sichtprofile WHERE id = 1")).Trim())
            h.Klicken(h.Fenster.btnSichtProfile)
            ProfilKölnAnwenden(h)
            ' 10000004 has email_aktiv 0 and drops out. The rest come in descending order of
            ' column 03, the reverse of the ascending name order seen in the header-click test.
            Assert.Equal({10000002, 10000001}, Ids(h))
        End Using
    End Sub

    ''' <summary>Mit Ja/Nein in Zusatzspalte 3 blendet ein Profil, das nur sie abwählt, genau diese Spalte aus.</summary>
    <Fact>
    Public Sub ProfilBlendetDieJaNeinSpalteAus()
        Using h As New Hauptfenster(daten:=Daten & "UPDATE spaltennamen SET feld_typ = 'Boolean', feld_bezeichnung = 'Vorstand' WHERE verbandspalte = 3;" &
                                    "UPDATE sichtprofile SET spalten_sichtbar = '111111111111111111111111101111', spalten_reihenfolge = '000102030405060708091011121314151617181920212223242526272829', spalten_filter = '', sortierung = '00-asc' WHERE id = 1;")
            h.TabelleÖffnen("verband_1")
            ProfilKölnAnwenden(h)
            Assert.Equal({"zusatzspalte3"}, h.Lesen(Function() h.Fenster.dgView.Columns.Cast(Of DataGridViewColumn).Where(Function(c) Not c.Visible).Select(Function(c) c.Name).ToArray()))
        End Using
    End Sub

    ''' <summary>Ein Profilfilter auf genau einen Wert ("=36", gespeichert "beitrag==36") bleibt beim Anwenden erhalten.</summary>
    <Fact>
    Public Sub ProfilMitGenauemFilterZeigtNurDiesenWert()
        ' The stored form is column, '=', then the box text "=36", which is why two equals signs
        ' appear.
        Using h As New Hauptfenster(daten:=Daten & "UPDATE sichtprofile SET spalten_filter = 'beitrag==36;' WHERE id = 1;")
            h.TabelleÖffnen("verband_1")
            ProfilKölnAnwenden(h)
            Assert.Equal("=36", h.Filterbox("beitrag").Text)
            ' Only the seeded 10000004 has beitrag exactly 36.
            Assert.Equal({10000004}, Ids(h))
        End Using
    End Sub

    ''' <summary>
    ''' A sort value like "xx", which is not in pair-direction form, makes the whole profile fall
    ''' back to all columns in natural order, with a warning.
    ''' </summary>
    <Fact>
    Public Sub FehlerhaftesProfilZeigtAlleSpaltenUndWarnt()
        ' Everything else in the profile stays valid; only the sort string is broken.
        Using h As New Hauptfenster(daten:=Daten & "UPDATE sichtprofile SET sortierung = 'xx' WHERE id = 1;")
            h.TabelleÖffnen("verband_1")
            ProfilKölnAnwenden(h)
            Assert.True(h.Lesen(Function() h.Fenster.dgView.Columns.Cast(Of DataGridViewColumn).All(Function(c) c.Visible AndAlso c.DisplayIndex = c.Index)))
            Assert.Contains(h.Systemmeldungen(), Function(m) m.Contains("Tabellensicht war teilweise fehlerhaft"))
        End Using
    End Sub

    ''' <summary>
    ''' Creating, editing and deleting a profile through the profile panel, with each step checked
    ''' against the sichtprofile row.
    ''' </summary>
    <Fact>
    Public Sub AnsichtsprofilAnlegenBearbeitenUndLöschen()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("versicherung_1")
            h.Klicken(h.Fenster.btnSichtProfile)
            Assert.True(h.Lesen(Function() h.Fenster.pnlSichtprofile.Visible))

            ' Anlegen: Menü "Neues Ansichtsprofil", Dialog mit Name und Typ
            h.Antworten.Enqueue(New Action(Of Form)(Sub(f)
                                                        Dim d = CType(f, NOAH.frmNeuesAnsichtsprofil)
                                                        d.txtProfilname.Text = "Sonder"
                                                        d.cmbProfiltyp.SelectedIndex = 1
                                                        d.btnOK.PerformClick()
                                                    End Sub))
            ' The profile-new button opens its menu, and the menu entry opens the dialog answered
            ' above.
            h.Ausführen(Sub() h.Fenster.btnSichtprofilNeu.PerformClick())
            h.Ausführen(Sub() h.Fenster.tsmiNeuesProfil.PerformClick())
            ' The new profile must be stored with all 32 versicherung columns visible and sorted
            ' by column 00 ascending. CInt fails if no such row exists, and its id is reused
            ' below.
            Dim id = CInt(TestDatenbank.Wert("SELECT id FROM sichtprofile WHERE profilname = 'Sonder' AND tabellentyp = 'versicherung' AND sortierung = '00-asc' AND spalten_sichtbar = REPEAT('1', 32)"))
            Assert.Equal("Sonder", h.Lesen(Function() h.Fenster.lvSichtprofile.SelectedItems(0).Text))

            ' Bearbeiten: Feld "Sonderbeitrag" ausblenden, nach oben schieben, Filter 1, absteigend nach Beitrag
            h.Antworten.Enqueue(New Action(Of Form)(Sub(f)
                                                        ' The text-line dialog answers the filter prompt
                                                        ' opened by btnFeldFilter.
                                                        Dim d = CType(f, NOAH.frmTextzeile)
                                                        d.TextBox1.Text = "1"
                                                        d.Button1.PerformClick()
                                                    End Sub))
            h.Ausführen(Sub()
                            ' The list entry is found by its Tag, the column name, rather than by
                            ' its caption.
                            Dim feld = h.Fenster.lvSPFelder.Items.Cast(Of ListViewItem).First(Function(i) CStr(i.Tag) = "sonderbeitrag_nutzen")
                            feld.Checked = False
                            feld.Selected = True
                            ' Moving the entry up swaps it with its predecessor, which shows in
                            ' the stored order as 00 01 02 04 03.
                            h.Fenster.btnFeldHoch.PerformClick()
                            h.Fenster.btnFeldFilter.PerformClick()
                            ' Sort column index 5 and direction index 1 together are stored as
                            ' "05-desc".
                            h.Fenster.cmbFelder.SelectedIndex = 5
                            h.Fenster.cmbSortDir.SelectedIndex = 1
                            h.Fenster.btnSPSpeichern.PerformClick()
                        End Sub)
            Using con = TestDatenbank.Verbindung()
                Dim dr = New MySqlCommand("SELECT spalten_sichtbar, spalten_reihenfolge, spalten_filter, sortierung FROM sichtprofile WHERE id = " & id, con).ExecuteReader()
                Assert.True(dr.Read())
                ' The 0 at position 4 is the unchecked sonderbeitrag_nutzen; the remaining
                ' visibility characters stay 1.
                Assert.Equal("1111011111", CStr(dr(0)).Substring(0, 10))
                Assert.Equal("0001020403", CStr(dr(1)).Substring(0, 10))
                Assert.Equal("sonderbeitrag_nutzen=1;", CStr(dr(2)).Trim())
                Assert.Equal("05-desc", CStr(dr(3)))
            End Using

            ' Löschen nach Rückfrage
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            h.Ausführen(Sub() h.Fenster.btnSPLöschen.PerformClick())
            ' COUNT(*) comes back as a 64-bit value, so it is compared with 0L.
            Assert.Equal(0L, CLng(TestDatenbank.Wert("SELECT COUNT(*) FROM sichtprofile WHERE id = " & id)))
            Assert.DoesNotContain("Sonder", h.Lesen(Function() h.Fenster.lvSichtprofile.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()))
        End Using
    End Sub

    ''' <summary>
    ''' Rows picked in multi-select mode become an exact id filter joined by "|", and multi-select
    ''' is switched off afterwards.
    ''' </summary>
    <Fact>
    Public Sub SpezialselektionEinzelnWirdIdFilter()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            h.Klicken(h.Fenster.btnSelektionMulti)
            h.Ausführen(Sub()
                            h.Fenster.dgView.ClearSelection()
                            h.Fenster.dgView.Rows(0).Selected = True
                            ' With rows in id order, rows 0 and 2 are 10000001 and 10000004.
                            h.Fenster.dgView.Rows(2).Selected = True
                        End Sub)
            ' Answers Yes to the question asked before the selection is applied.
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            h.Klicken(h.Fenster.btnSpezialselektion)
            ' The parts are sorted before comparing, so the order in which the selected rows are
            ' joined does not matter.
            Assert.Equal({"=10000001", "=10000004"}, h.Filterbox("id").Text.Split("|"c).OrderBy(Function(i) i))
            Assert.Equal({10000001, 10000004}, Ids(h))
            Assert.False(h.Lesen(Function() h.Fenster.dgView.MultiSelect))
        End Using
    End Sub

    ''' <summary>Der gewählte Eintrag 2 wird ein Filter auf genau seine Nummer: Eintrag 12 erscheint nicht mit.</summary>
    <Fact>
    Public Sub SpezialselektionZusammenstellenWirdIdFilter()
        Using h As New Hauptfenster(daten:=Daten & HauptfensterTests.Eintrag12)
            h.TabelleÖffnen("versicherung_1")
            h.Antworten.Enqueue(New Action(Of Form)(Sub(f)
                                                        Dim d = CType(f, NOAH.frmSpezialselektion)
                                                        ' The text filter narrows the dialog's list before
                                                        ' its first row is taken over with btnAdd.
                                                        d.txtFilter.Text = "Schmidt"
                                                        d.dgDatenbestand.Rows(0).Selected = True
                                                        d.btnAdd.PerformClick()
                                                        d.btnOK.PerformClick()
                                                    End Sub))
            h.Klicken(h.Fenster.btnSelektionSpezial)
            Assert.Equal("=2", h.Filterbox("id").Text)
            Assert.Equal({2}, Ids(h))
        End Using
    End Sub

    ''' <summary>
    ''' Contribution totals for the current table, first for an insurance group and then for a
    ''' member group.
    ''' </summary>
    <Fact>
    Public Sub BeitragssummenDerGefiltertenEinträge()
        ' Making versicherungspalte 1 a Double column and setting it to 1.5 everywhere gives a
        ' summable extra column: two records times 1.5 is 3,00 €.
        Using h As New Hauptfenster(daten:=Daten & "UPDATE spaltennamen SET feld_typ = 'Double' WHERE versicherungspalte = 1; UPDATE versicherungsnehmer SET zusatzspalte1 = '1.5';")
            h.TabelleÖffnen("versicherung_1")
            Dim summen As String() = Nothing
            h.Antworten.Enqueue(New Action(Of Form)(Sub(f)
                                                        Dim d = CType(f, NOAH.frmBeitragssummen)
                                                        summen = {d.lblCount.Text, d.lblSBeitrag.Text, d.lblSVerwaltungsgebühr.Text, d.lblSummeGrundwert.Text, d.lblSSpalte1.Text}
                                                        d.Button1.PerformClick()
                                                    End Sub))
            h.Klicken(h.Fenster.btnBeitragssummen)
            ' Beitrag 2 Pferde * 30 = 60 und Sonderbeitrag 10
            Assert.Equal({"2", "70,00 €", "5,00 €", "3,00 €", "3,00 €"}, summen)

            ' danach die Summen einer Mitgliedergruppe: keine Zeile der Beitragsgruppe bleibt stehen
            h.TabelleÖffnen("verband_1")
            h.Antworten.Enqueue(New Action(Of Form)(Sub(f)
                                                        Dim d = CType(f, NOAH.frmBeitragssummen)
                                                        summen = {d.lblCount.Text, d.lblSBeitrag.Text, d.lblSVerwaltungsgebühr.Text, d.lblSummeGrundwert.Text, d.lblSSpalte1.Text, CStr(d.lblSVerwaltungsgebühr.Enabled)}
                                                        d.Button1.PerformClick()
                                                    End Sub))
            h.Klicken(h.Fenster.btnBeitragssummen)
            ' The count of 3 and the 84,00 € include the inactive 10000004 with its 36, so the
            ' totals cover every shown row, active or not. The administration-fee label is
            ' disabled.
            Assert.Equal({"3", "84,00 €", "0,00 €", "0,00 €", "0,00 €", "False"}, summen)
        End Using
    End Sub

    ''' <summary>
    ''' The mailing list has no contributions, so the statistics panel is disabled for it.
    ''' </summary>
    <Fact>
    Public Sub BeitragssummenGibtEsNichtFürDieMailingliste()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("mailingliste_1")
            Assert.False(h.Lesen(Function() h.Fenster.panStatistiken.Enabled))
        End Using
    End Sub

    ''' <summary>Die Syntax der Filterboxen, Operator für Operator, an den Mitgliedern 10000001, 10000002 und 10000004.</summary>
    <Fact>
    Public Sub FiltersyntaxJedesOperators()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("verband_1")
            ' Each case pairs a column and a box text with the expected ids: ! negates, | means
            ' or, & means and, = means an exact match, < and > compare, LEER matches an empty
            ' value, and the stray quote in =5' gives an invalid expression that shows no rows.
            Dim fälle = {
                ({"ort", "Köln"}, {10000001, 10000004}),
                ({"ort", "!Köln"}, {10000002}),
                ({"ort", "Berlin|München"}, {10000002}),
                ({"name", "m&l"}, {10000001}),
                ({"plz", "=80331"}, {10000002}),
                ({"plz", "<60000"}, {10000001, 10000004}),
                ({"plz", ">50667"}, {10000002, 10000004}),
                ({"telefon", "LEER"}, {10000004}),
                ({"telefon", "!LEER"}, {10000001, 10000002}),
                ({"aktiv", "0"}, {10000004}),
                ({"aktiv", "1"}, {10000001, 10000002}),
                ({"plz", "=5'"}, New Integer() {})}
            For Each fall In fälle
                h.Ausführen(Sub() h.Filterbox(fall.Item1(0)).Text = fall.Item1(1))
                Assert.Equal(fall.Item2, Ids(h))
                ' Clearing the box after each case keeps every case filtering from the unfiltered
                ' table.
                h.Ausführen(Sub() h.Filterbox(fall.Item1(0)).Text = "")
            Next
            ' 1/0 erscheinen in der Box als TRUE/FALSE; ein ungültiger Ausdruck zeigt nichts und lässt nur "Neu" zu.
            h.Ausführen(Sub() h.Filterbox("aktiv").Text = "0")
            ' A 0 typed into the flag column is rewritten in the box to FALSE.
            Assert.Equal("FALSE", h.Filterbox("aktiv").Text)
            h.Ausführen(Sub() h.Filterbox("plz").Text = "=5'")
            Assert.Equal({True, False}, h.Lesen(Function() {h.Fenster.btnNeu.Enabled, h.Fenster.btnEditieren.Enabled}))
        End Using
    End Sub

    ''' <summary>Auch die Flag-Spalte sonderbeitrag_nutzen filtert mit 1/0.</summary>
    <Fact>
    Public Sub FilterAufSonderbeitragMitEinsUndNull()
        Using h As New Hauptfenster(daten:=Daten)
            h.TabelleÖffnen("versicherung_1")
            ' In the insurance table only record 2 uses the special contribution, and the 1 is
            ' shown as TRUE.
            h.Ausführen(Sub() h.Filterbox("sonderbeitrag_nutzen").Text = "1")
            Assert.Equal("TRUE", h.Filterbox("sonderbeitrag_nutzen").Text)
            Assert.Equal({2}, Ids(h))
            h.Ausführen(Sub() h.Filterbox("sonderbeitrag_nutzen").Text = "0")
            Assert.Equal({1}, Ids(h))
        End Using
    End Sub

End Class
