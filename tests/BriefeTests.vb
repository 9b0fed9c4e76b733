Imports System.Windows.Forms
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' Briefe mit Word (Einzelbrief, Serienbrief, Vorlage testen), der Briefverlauf
''' und die Filterleiste beim Blättern, jeweils vom Programmstart an.
''' </summary>
Public Class BriefeTests

    ' Die Platzhalter liegen teils über zwei Läufe verteilt, wie Word sie oft speichert.
    Private Shared Function Vorlage() As Byte()
        Using speicher As New MemoryStream()
            Using doc = WordprocessingDocument.Create(speicher, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
                doc.AddMainDocumentPart().Document = New W.Document(New W.Body(
                    New W.Paragraph(New W.Run(New W.Text("An <Organi")), New W.Run(New W.Text("sation>, <Ort>"))),
                    New W.Paragraph(New W.Run(New W.Text("IBAN <IBAN>")))))
            End Using
            ' The document is disposed before the stream is read, because the package is written
            ' to the stream when it is closed. Reading inside the inner Using would return an
            ' incomplete file.
            Return speicher.ToArray()
        End Using
    End Function

    Private Shared Function Text(datei As Byte()) As String
        Using doc = WordprocessingDocument.Open(New MemoryStream(datei), False)
            ' InnerText joins the runs of a paragraph, so a placeholder split across runs reads as
            ' one. "|" separates the paragraphs, so one string compares a whole letter.
            Return String.Join("|", doc.MainDocumentPart.Document.Body.Elements(Of W.Paragraph)().Select(Function(p) p.InnerText))
        End Using
    End Function

    ''' <summary>Startet das Programm mit den Testgruppen und der Vorlage Nr. 1 "Einladung".</summary>
    Private Shared Function Starten() As Hauptfenster
        ' The template row gets id 1, so the blob inserted below can refer to it.
        Dim h As New Hauptfenster(daten:=HauptfensterTests.Gruppen & "INSERT INTO vorlagen (id, zeitpunkt, extension, typ, beschreibung) VALUES (1, NOW(), 'docx', 1, 'Einladung');")
        Using con = TestDatenbank.Verbindung()
            ' The template file is stored in vorlagen_blobs, linked by vorlagen_id to the row just
            ' created.
            Dim cmd As New MySqlCommand("INSERT INTO vorlagen_blobs (vorlagen_id, file) VALUES (1, @file)", con)
            cmd.Parameters.AddWithValue("@file", Vorlage())
            cmd.ExecuteNonQuery()
        End Using
        Return h
    End Function

    ''' <summary>Die Gruppe verband_1 öffnen, die Zeile mit dieser id und die Vorlage Nr. 1 wählen.</summary>
    Private Shared Sub VorlageUndZeileWählen(h As Hauptfenster, id As Long)
        h.TabelleÖffnen("verband_1")
        ' die Vorlage im Vorlagenmodul wählen, wie der Benutzer es tut
        h.Klicken(h.Fenster.btnVorlagen)
        h.Ausführen(Sub() h.Fenster.lvVorlagen.Items(0).Selected = True)
        ' The label shows the chosen template's id, confirming that selecting the first list item
        ' took effect before the row is chosen.
        Assert.Equal("1", h.Lesen(Function() h.Fenster.lblID3.Text))
        h.Klicken(h.Fenster.btnVorlagen)
        h.ZeileWählen(id)
    End Sub

    Private Shared Function GespeicherterBrief(id As Integer) As Byte()
        ' Returns the bytes of the letter stored for this briefhistory id.
        Return CType(TestDatenbank.Wert("SELECT file FROM briefhistory_blobs WHERE briefhistory_id = " & id), Byte())
    End Function

    Private Shared Function Tempdateien(h As Hauptfenster) As List(Of Byte())
        ' The program folder is read through Lesen. The files of its temp subfolder are returned
        ' sorted by path, so Last and Single below depend on that order and count.
        Return Directory.GetFiles(Path.Combine(h.Lesen(Function() NOAH.My.Application.Info.DirectoryPath), "temp")).OrderBy(Function(f) f).Select(Function(f) File.ReadAllBytes(f)).ToList()
    End Function

    <Fact>
    Public Sub EinzelbriefFülltVorlageMitDemGewähltenDatensatz()
        Using h = Starten()
            VorlageUndZeileWählen(h, 10000002)
            Dim name = h.Lesen(Function() CStr(h.Fenster.dgView.SelectedRows(0).Cells("name").Value))
            ' A queued answer Yes for a message box raised during the click.
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            h.Klicken(h.Fenster.btnEinzelbrief)

            ' Which organisation has this id is read from the grid, and the expected town follows
            ' from it.
            Dim ort = If(name = "Müller GmbH", "Köln", "München")
            ' The filled letter is history entry 1. Both paragraphs must have their placeholders
            ' replaced, including the split <Organisation>.
            Assert.Equal("An " & name & ", " & ort & "|IBAN DE89370400440532013000", Text(GespeicherterBrief(1)))
            Assert.Equal("Einladung|1|verband_1|docx", TestDatenbank.Wert("SELECT CONCAT_WS('|', betreff, empfaenger, tabelle, extension) FROM briefhistory"))
            ' The saved filters must start with an id condition for the chosen record.
            Assert.StartsWith("id=1000000", CStr(TestDatenbank.Wert("SELECT filters FROM briefhistory")))
            ' A note of type 98 with text #BRIEF1 links the record to history entry 1.
            Assert.Equal("1|98|#BRIEF1|Einladung", TestDatenbank.Wert("SELECT CONCAT_WS('|', `table`, typ, notiz, beschreibung) FROM notizen"))
            Assert.True(h.Lesen(Function() h.Fenster.dgBriefe.Visible))
            ' After writing, the letter history grid is shown with the one new entry.
            Assert.Equal(1, h.Lesen(Function() h.Fenster.dgBriefe.Rows.Count))
        End Using
    End Sub

    <Fact>
    Public Sub SerienbriefSchreibtAlleAngezeigtenDatensätzeInEinDokument()
        Using h = Starten()
            VorlageUndZeileWählen(h, 10000001)
            h.Antworten.Enqueue(MsgBoxResult.Yes)
            ' The serial letter covers every displayed row, not just the one selected.
            h.Klicken(h.Fenster.btnSerienbrief)

            Dim brief = Text(GespeicherterBrief(1))
            ' Both records' letters must be in one document, one after the other.
            Assert.Contains("An Müller GmbH, Köln|IBAN DE89370400440532013000|", brief)
            Assert.Contains("|An Schmidt KG, München|IBAN DE89370400440532013000", brief)
            ' For a serial letter, empfaenger holds the number of recipients, here 2.
            Assert.Equal("2", CStr(TestDatenbank.Wert("SELECT empfaenger FROM briefhistory")))
            ' Each recipient gets its own #BRIEF1 note.
            Assert.Equal("10000001,10000002", CStr(TestDatenbank.Wert("SELECT GROUP_CONCAT(fremdschluessel ORDER BY fremdschluessel) FROM notizen WHERE typ = 98 AND notiz = '#BRIEF1'")))
        End Using
    End Sub

    <Fact>
    Public Sub VorlageTestenFülltDieDateiOhneDatenbankeintrag()
        Using h = Starten()
            ' A fixed file name in the system temp folder, overwritten on every run.
            Dim datei = Path.Combine(Path.GetTempPath(), "noah-vorlage-test.docx")
            File.WriteAllBytes(datei, Vorlage())
            VorlageUndZeileWählen(h, 10000001)
            h.Klicken(h.Fenster.btnVorlagen)
            ' The queued path answers the file dialog that btnBrowse opens.
            h.Antworten.Enqueue(datei)
            h.Ausführen(Sub() h.Fenster.btnBrowse.PerformClick())
            Assert.Equal(datei, h.Lesen(Function() h.Fenster.txtBrowse.Text))
            h.Ausführen(Sub() h.Fenster.btnTestTemplate.PerformClick())

            ' The filled test letter is the last file by name in the program's temp folder.
            Assert.Equal("An Müller GmbH, Köln|IBAN DE89370400440532013000", Text(Tempdateien(h).Last()))
            ' The chosen template file itself must stay unchanged.
            Assert.Equal("An <Organisation>, <Ort>|IBAN <IBAN>", Text(File.ReadAllBytes(datei)))
            ' Testing a template writes neither history entries nor notes.
            Assert.Equal(0L, TestDatenbank.Wert("SELECT (SELECT COUNT(*) FROM briefhistory) + (SELECT COUNT(*) FROM notizen)"))
        End Using
    End Sub

    <Fact>
    Public Sub BriefverlaufZeigtEmpfängerUndInhalt()
        Using h = Starten()
            Using con = TestDatenbank.Verbindung()
                ' History entry 1 is stored with the filter name=Schmidt; and the template as its
                ' content, so the history grid has one row.
                Dim cmd As New MySqlCommand("INSERT INTO briefhistory VALUES (1, NOW(), 'Einladung', 1, 'verband_1', 'name=Schmidt;', 'docx'); INSERT INTO briefhistory_blobs VALUES (1, @file)", con)
                cmd.Parameters.AddWithValue("@file", Vorlage())
                cmd.ExecuteNonQuery()
            End Using
            ' der Verlauf zeigt die Briefe der gewählten Tabelle
            h.TabelleÖffnen("verband_1")
            h.Klicken(h.Fenster.btnBriefVerlauf)
            ' Showing the content writes the stored file to the temp folder. Single requires it to
            ' be the only file there.
            h.ZelleKlicken(h.Fenster.dgBriefe, "inhalt_anzeigen", 0)
            Assert.Equal("An <Organisation>, <Ort>|IBAN <IBAN>", Text(Tempdateien(h).Single()))

            ' The recipient list applies the stored filter to the main grid, leaving only Schmidt
            ' KG.
            h.ZelleKlicken(h.Fenster.dgBriefe, "empfängerliste", 0)
            Assert.True(h.Lesen(Function() h.Fenster.dgView.Visible))
            Assert.Equal({"Schmidt KG"}, h.Lesen(Function() h.Fenster.dgView.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("name").Value)).ToArray()))
        End Using
    End Sub

    <Fact>
    Public Sub FilterleisteFolgtDemBlättern()
        Using h = Starten()
            h.TabelleÖffnen("verband_1")
            h.Ausführen(Sub() h.Fenster.Width = 600)
            ' After scrolling by 300, each filter box must start at the current screen position of
            ' its column.
            h.Blättern(h.Fenster.dgView, 300)
            For Each spalte In {"name", "ort"}
                Assert.Equal(h.Lesen(Function() h.Fenster.dgView.GetColumnDisplayRectangle(h.Fenster.dgView.Columns(spalte).Index, False).X),
                             h.Filterbox(spalte).Left)
            Next
        End Using
    End Sub

    ''' <summary>Mail- und Briefverlauf: jede sichtbare Filterbox liegt über ihrer gezeigten Spalte, jede gezeigte
    ''' Spalte hat ihre Box, gleich beim Öffnen und nach dem Blättern.</summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub FilterboxenDerVerläufeLiegenÜberIhrenSpalten(mails As Boolean)
        Using h = Starten()
            h.TabelleÖffnen("verband_1")
            ' The window is kept narrow so that some columns lie outside the grid's visible width.
            h.Ausführen(Sub() h.Fenster.Width = 300)
            h.Klicken(If(mails, h.Fenster.btnEmailliste, h.Fenster.btnBriefVerlauf))
            Dim dg = If(mails, h.Fenster.dgMailing, h.Fenster.dgBriefe)
            Dim leiste = If(mails, h.Fenster.pnlFilters3, h.Fenster.pnlFilters4)
            ' je Box "Spalte:linker Rand/linker Rand der Spalte", "-" für eine unsichtbare (oder rechts außerhalb
            ' liegende) Box und eine nicht gezeigte Spalte
            Dim lage = Function() h.Lesen(Function() leiste.Controls.Cast(Of TextBox).Select(Function(t)
                                                                                                ' With cutOverflow set to True the rectangle is
                                                                                                ' clipped to the visible area, so a column that is
                                                                                                ' not shown has width 0.
                                                                                                Dim rect = dg.GetColumnDisplayRectangle(dg.Columns(CStr(t.Tag)).Index, True)
                                                                                                ' For example, "name:120/120" is a box sitting over
                                                                                                ' its column, and "ort:-/-" is a column scrolled out
                                                                                                ' whose box is hidden.
                                                                                                Return t.Tag & ":" & If(t.Visible AndAlso t.Left < dg.Width, CStr(t.Left), "-") & "/" & If(rect.Width > 0 AndAlso rect.X < dg.Width, CStr(rect.X), "-")
                                                                                            End Function).ToList())
            ' The check runs once right after opening and once after scrolling.
            For Each blättern In {False, True}
                If blättern Then h.Blättern(dg)
                Dim boxen = lage()
                ' At least one column must be shown.
                Assert.Contains(boxen, Function(b) Not b.EndsWith("/-"))
                ' The box position between ":" and "/" must equal the column position after "/".
                ' So "ort:-/45", a shown column without a visible box, fails.
                Assert.All(boxen, Sub(b) Assert.Equal(b.Split("/"c)(1), b.Split(":"c, "/"c)(1)))
            Next
        End Using
    End Sub

End Class
