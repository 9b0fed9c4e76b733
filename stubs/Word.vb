' Stand-in für Microsoft.Office.Interop.Word (Word, über COM ferngesteuert), hier ohne Office.
' Nur die Mitglieder, die MSWord (MSWord.vb) aufruft: Documents.Add(Vorlage) öffnet die Datei
' für den Benutzer mit dem Programm des Desktops (NOAH.Process), sobald die Anwendung sichtbar ist.
' Für MSWord.BriefErstellen bearbeitet das Dokument eine Kopie der Vorlage (.docx) mit
' DocumentFormat.OpenXml: Suchen und Ersetzen im Haupttext, Seitenumbruch und Datei am Textende
' einfügen, Speichern unter.
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing

Namespace Global.Microsoft.Office.Interop.Word

    Public Interface Application
        Property Visible As Boolean
        Sub Activate()
        ReadOnly Property Documents As Documents
        Sub Quit()
    End Interface

    Public Class ApplicationClass
        Implements Application

        Private ReadOnly mDocuments As New Documents(Me)

        Public Property Visible As Boolean Implements Application.Visible

        ''' <summary>
        ''' Bringt Word nach vorn; die geöffneten Dokumente zeigt das Programm des Desktops selbst.
        ''' </summary>
        Public Sub Activate() Implements Application.Activate
        End Sub

        Public ReadOnly Property Documents As Documents Implements Application.Documents
            Get
                Return mDocuments
            End Get
        End Property

        ''' <summary>Beendet Word; hier bleibt nichts offen.</summary>
        Public Sub Quit() Implements Application.Quit
        End Sub

    End Class

    Public Class Documents

        Private ReadOnly mApp As Application

        Friend Sub New(app As Application)
            mApp = app
        End Sub

        ''' <summary>
        ''' Neues Dokument auf Grundlage der Vorlagendatei; bei sichtbarer Anwendung wird sie dem
        ''' Benutzer geöffnet.
        ''' </summary>
        Public Function Add(Template As Object) As Document
            If mApp.Visible Then Global.NOAH.Process.Start(CStr(Template))
            Return New DocumentClass(CStr(Template))
        End Function

    End Class

    Public Interface Document
        ReadOnly Property Content As Range
        Sub SaveAs2(FileName As Object)
        Sub Close()
    End Interface

    ''' <summary>
    ''' Ein neues Dokument auf Grundlage der Vorlagendatei, die erst gelesen wird, wenn der Inhalt
    ''' gebraucht wird (die Vorschau öffnet auch Vorlagen anderer Art).
    ''' </summary>
    Public Class DocumentClass
        Implements Document

        Private ReadOnly mVorlage As String
        Private mPaket As WordprocessingDocument

        Friend Sub New(Optional vorlage As String = Nothing)
            mVorlage = vorlage
        End Sub

        Friend ReadOnly Property Paket As WordprocessingDocument
            Get
                If mPaket Is Nothing Then
                    Dim bytes = IO.File.ReadAllBytes(mVorlage)
                    Dim speicher As New IO.MemoryStream()
                    speicher.Write(bytes, 0, bytes.Length)
                    mPaket = WordprocessingDocument.Open(speicher, True)
                End If
                Return mPaket
            End Get
        End Property

        Friend ReadOnly Property Body As W.Body
            Get
                Return Paket.MainDocumentPart.Document.Body
            End Get
        End Property

        ''' <summary>Der Haupttext.</summary>
        Public ReadOnly Property Content As Range Implements Document.Content
            Get
                Return New Range(Me)
            End Get
        End Property

        Public Sub SaveAs2(FileName As Object) Implements Document.SaveAs2
            Paket.Clone(CStr(FileName)).Dispose()
        End Sub

        Public Sub Close() Implements Document.Close
            If mPaket IsNot Nothing Then mPaket.Dispose()
            mPaket = Nothing
        End Sub

    End Class

    Public Enum WdCollapseDirection
        wdCollapseEnd = 0
    End Enum

    Public Enum WdBreakType
        wdPageBreak = 7
    End Enum

    Public Enum WdReplace
        wdReplaceAll = 2
    End Enum

    ''' <summary>
    ''' Der Haupttext; nach Collapse die Stelle an seinem Ende, an der eingefügt wird.
    ''' </summary>
    Public Class Range

        Private ReadOnly mDoc As DocumentClass
        Private mAmEnde As Boolean

        Friend Sub New(doc As DocumentClass)
            mDoc = doc
        End Sub

        Public ReadOnly Property Find As Find
            Get
                Return New Find(mDoc)
            End Get
        End Property

        Public Sub Collapse(Optional Direction As Object = WdCollapseDirection.wdCollapseEnd)
            mAmEnde = (CInt(Direction) = WdCollapseDirection.wdCollapseEnd)
        End Sub

        ''' <summary>Ein Absatz mit dem Seitenumbruch.</summary>
        Public Sub InsertBreak(Optional Type As Object = WdBreakType.wdPageBreak)
            Einfügen(New W.Paragraph(New W.Run(New W.Break() With {.Type = W.BreakValues.Page})))
        End Sub

        ''' <summary>Der Haupttext der Datei mit seinen Bildern.</summary>
        Public Sub InsertFile(FileName As String)
            Using quelle = WordprocessingDocument.Open(FileName, False)
                For Each teil In quelle.MainDocumentPart.Document.Body.ChildElements
                    If TypeOf teil Is W.SectionProperties Then Continue For
                    Dim kopie = teil.CloneNode(True)
                    For Each bild In kopie.Descendants(Of DocumentFormat.OpenXml.Drawing.Blip)()
                        Dim alt = quelle.MainDocumentPart.GetPartById(bild.Embed.Value)
                        Dim neu = mDoc.Paket.MainDocumentPart.AddImagePart(alt.ContentType)
                        Using daten = alt.GetStream()
                            neu.FeedData(daten)
                        End Using
                        bild.Embed = mDoc.Paket.MainDocumentPart.GetIdOfPart(neu)
                    Next
                    Einfügen(kopie)
                Next
            End Using
        End Sub

        ''' <summary>Vor die Abschnittseigenschaften am Textende.</summary>
        Private Sub Einfügen(element As DocumentFormat.OpenXml.OpenXmlElement)
            If Not mAmEnde Then Throw New NotSupportedException("Eingefügt wird hier nur am Textende (Collapse wdCollapseEnd).")
            Dim abschnitt = mDoc.Body.Elements(Of W.SectionProperties)().LastOrDefault()
            If abschnitt Is Nothing Then mDoc.Body.AppendChild(element) Else mDoc.Body.InsertBefore(element, abschnitt)
        End Sub

    End Class

    Public Class Find

        Private ReadOnly mDoc As DocumentClass

        Friend Sub New(doc As DocumentClass)
            mDoc = doc
        End Sub

        ''' <summary>
        ''' Ersetzt jedes Vorkommen von FindText im Haupttext durch ReplaceWith (wie wdReplaceAll),
        ''' auch über Läufe verschiedener Formatierung hinweg: der Ersatz steht im Lauf, in dem der
        ''' Fund beginnt. Gibt an, ob etwas gefunden wurde.
        ''' </summary>
        Public Function Execute(FindText As Object, ReplaceWith As Object, Replace As Object) As Boolean
            Dim suche = CStr(FindText)
            Dim ersatz = CStr(ReplaceWith)
            Dim gefunden = False
            For Each absatz In mDoc.Body.Descendants(Of W.Paragraph)().ToList()
                Dim texte = absatz.Descendants(Of W.Text)().ToList()
                Dim pos = String.Concat(texte.Select(Function(t) t.Text)).IndexOf(suche, StringComparison.Ordinal)
                Do While pos >= 0
                    gefunden = True
                    Dim i = 0, anfang = 0
                    Do While anfang + texte(i).Text.Length <= pos
                        anfang += texte(i).Text.Length
                        i += 1
                    Loop
                    Dim übrig = suche.Length
                    Dim nimm = System.Math.Min(übrig, texte(i).Text.Length - (pos - anfang))
                    texte(i).Text = texte(i).Text.Substring(0, pos - anfang) & ersatz & texte(i).Text.Substring(pos - anfang + nimm)
                    texte(i).Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve
                    übrig -= nimm
                    Do While übrig > 0
                        i += 1
                        nimm = System.Math.Min(übrig, texte(i).Text.Length)
                        texte(i).Text = texte(i).Text.Substring(nimm)
                        übrig -= nimm
                    Loop
                    pos = String.Concat(texte.Select(Function(t) t.Text)).IndexOf(suche, pos + ersatz.Length, StringComparison.Ordinal)
                Loop
            Next
            Return gefunden
        End Function

    End Class

End Namespace
