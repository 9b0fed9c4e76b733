Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Serialization
Imports MySql.Data.MySqlClient

''' <summary>
''' Bankverbindungen (IBAN, BLZ, BIC) und die Lastschriftdateien: SEPA (pain.008.002.02) und DTAUS.
''' </summary>
Public Class Banking

    ''' <summary>
    ''' Ein Konto und eine Lastschrift darauf. Bei SEPA stehen in strKontonummer/strBLZ IBAN und BIC,
    ''' bei DTA Kontonummer und BLZ. Beträge in Cent. Eine Structure, weil AlleBuchungenWiederholen
    ''' dieselbe Variable für jeden Listeneintrag neu befüllt.
    ''' </summary>
    Public Structure Konto
        Public strInhaber As String
        Public strGläubigernummer As String
        Public strBLZ As String
        Public strKontonummer As String
        Public intKundennummer As Long
        Public intBetrag As Long
        Public intZusatzbeitrag As Long
        Public intVerwaltungsgebühr As Long
        Public strVerwendungszweck As String
        ''' <summary>Datum der SEPA-Vorabinformation; Nothing (#1/1/0001#) = keines.</summary>
        Public dtBenachrichtigungdatum As Date
        Public sAbbuchungsSequenz As SEPA.SequenceType1Code
    End Structure

    ''' <summary>Ergebnis für ein belastetes Konto.</summary>
    Public Class KontoFeedback
        Public ktoKunde As Konto
        Public blnSuccess As Boolean
        Public strErrorMessage As String
    End Class

    ''' <summary>Ein Eintrag der BIC-Liste vom Update-Server.</summary>
    Public Class BLZBICMapping
        Public BLZ As String
        Public BIC As String
        Public Country As String
    End Class

    ''' <summary>
    ''' Fragt nach dem Speicherort (Dateifilter als Argument) und liefert Nothing bei Abbruch.
    ''' Tests setzen hier ihren eigenen Pfad ein.
    ''' </summary>
    Friend Shared Speicherort As Func(Of String, String) = AddressOf SpeicherortAbfragen

    Private Shared Function SpeicherortAbfragen(strFilter As String) As String
        Using dlg As New SaveFileDialog
            dlg.Filter = strFilter
            If dlg.ShowDialog = DialogResult.OK Then Return dlg.FileName
        End Using
        Return Nothing
    End Function

#Region "IBAN, BLZ, BIC"
    ''' <summary>Prüft eine IBAN nach ISO 13616 (Leerzeichen und Kleinschreibung erlaubt).</summary>
    Public Shared Function CheckIBAN(ByVal strIBAN As String) As Boolean
        If strIBAN Is Nothing Then Return False
        Dim s = strIBAN.Replace(" ", "").ToUpper
        If Not Regex.IsMatch(s, "^[A-Z]{2}[0-9]{2}[A-Z0-9]{11,30}$") Then Return False
        If s.StartsWith("DE") AndAlso s.Length <> 22 Then Return False
        Return Modulo97(s.Substring(4) & s.Substring(0, 4)) = 1
    End Function

    ''' <summary>Rest modulo 97 einer Zeichenfolge, Buchstaben als 10 (A) bis 35 (Z).</summary>
    Private Shared Function Modulo97(ByVal s As String) As Integer
        Dim rest As Integer = 0
        For Each c In s
            If Char.IsDigit(c) Then
                rest = (rest * 10 + AscW(c) - 48) Mod 97
            Else
                rest = (rest * 100 + AscW(c) - 55) Mod 97
            End If
        Next
        Return rest
    End Function

    ''' <summary>
    ''' Zerlegt eine deutsche IBAN in Kontonummer (ohne führende Nullen) und BLZ. Bei einer
    ''' ungültigen oder nicht deutschen IBAN False, die Ausgaben bleiben dann unverändert.
    ''' </summary>
    Public Shared Function IBANtoKtoBLZ(ByVal strIBAN As String, ByRef strKontonummer As String, ByRef strBLZ As String) As Boolean
        If Not CheckIBAN(strIBAN) Then Return False
        Dim s = strIBAN.Replace(" ", "").ToUpper
        If Not s.StartsWith("DE") Then Return False
        strBLZ = s.Substring(4, 8)
        strKontonummer = s.Substring(12).TrimStart("0"c)
        If strKontonummer = "" Then strKontonummer = "0"
        Return True
    End Function

    ''' <summary>
    ''' Deutsche IBAN aus Kontonummer und BLZ, Prüfziffern nach ISO 7064 (Mod 97-10), ohne
    ''' Leerzeichen. "" wenn Kontonummer oder BLZ nicht passen.
    ''' </summary>
    Public Shared Function KtoBLZtoIBAN(ByVal strKontonummer As String, ByVal strBLZ As String) As String
        Dim kto = If(strKontonummer, "").Trim, blz = If(strBLZ, "").Trim
        If Not Regex.IsMatch(kto, "^[0-9]{1,10}$") OrElse Not Regex.IsMatch(blz, "^[0-9]{8}$") Then Return ""
        Dim bban = blz & kto.PadLeft(10, "0"c)
        Return "DE" & (98 - Modulo97(bban & "131400")).ToString("00") & bban
    End Function

    ''' <summary>
    ''' BIC zur BLZ aus der Tabelle bicliste, "" wenn unbekannt. con muss offen sein und bleibt offen.
    ''' </summary>
    Public Shared Function BLZtoBIC(ByVal strBLZ As String, ByRef con As MySqlConnection) As String
        Dim cmd As New MySqlCommand("SELECT bic FROM bicliste WHERE bankleitzahl = @blz", con)
        cmd.Parameters.AddWithValue("@blz", If(strBLZ, "").Trim)
        Dim bic = cmd.ExecuteScalar
        Return If(bic Is Nothing OrElse bic Is DBNull.Value, "", bic.ToString.Trim)
    End Function

    Private Shared Function IstBIC(ByVal strBIC As String) As Boolean
        Return strBIC IsNot Nothing AndAlso Regex.IsMatch(strBIC, "^[A-Z]{6}[A-Z2-9][A-NP-Z0-9]([A-Z0-9]{3})?$")
    End Function
#End Region

    ''' <summary>
    ''' Bringt Text in den Zeichensatz der Banken: Umlaute und ß werden umschrieben, Akzente entfernt,
    ''' &amp; wird +, alles außer a-z A-Z 0-9 und ' ( ) + , - . / : ? wird Leerzeichen. Mehrfach
    ''' angewandt ändert sich nichts mehr.
    ''' </summary>
    Public Shared Function UmlauteErsetzen(ByVal s As String) As String
        If s Is Nothing Then Return ""
        s = s.Replace("ä", "ae").Replace("ö", "oe").Replace("ü", "ue").Replace("Ä", "Ae").Replace("Ö", "Oe").Replace("Ü", "Ue").Replace("ß", "ss").Replace("&", "+")
        Dim sb As New StringBuilder
        For Each c In s.Normalize(NormalizationForm.FormD)
            If Globalization.CharUnicodeInfo.GetUnicodeCategory(c) = Globalization.UnicodeCategory.NonSpacingMark Then Continue For
            sb.Append(If(c < "{"c AndAlso (Char.IsLetterOrDigit(c) OrElse " '()+,-./:?".Contains(c)), c, " "c))
        Next
        Return sb.ToString
    End Function

#Region "Fälligkeit"
    ''' <summary>
    ''' Frühester Fälligkeitstag einer SEPA-Basislastschrift, die heute eingereicht wird:
    ''' Erstlastschrift (FRST) 5, Folgelastschrift (RCUR) 2 TARGET-Geschäftstage später.
    ''' </summary>
    Public Shared Function GetNextBookingDateFromToday(ByVal blnErstlastschrift As Boolean) As Date
        Return NächsterBuchungstag(Date.Today, If(blnErstlastschrift, 5, 2))
    End Function

    ''' <summary>Der Tag, der intTage TARGET-Geschäftstage nach dtAb liegt.</summary>
    Friend Shared Function NächsterBuchungstag(ByVal dtAb As Date, ByVal intTage As Integer) As Date
        Do While intTage > 0
            dtAb = dtAb.AddDays(1)
            If IstTargetTag(dtAb) Then intTage -= 1
        Loop
        Return dtAb
    End Function

    ''' <summary>TARGET2 ruht an Wochenenden, Neujahr, Karfreitag, Ostermontag, 1. Mai, 25. und 26. Dezember.</summary>
    Private Shared Function IstTargetTag(ByVal d As Date) As Boolean
        If d.DayOfWeek = DayOfWeek.Saturday OrElse d.DayOfWeek = DayOfWeek.Sunday Then Return False
        Dim ostern = Ostersonntag(d.Year)
        If d = ostern.AddDays(-2) OrElse d = ostern.AddDays(1) Then Return False
        Dim md = d.ToString("MMdd")
        Return md <> "0101" AndAlso md <> "0501" AndAlso md <> "1225" AndAlso md <> "1226"
    End Function

    ''' <summary>Ostersonntag im gregorianischen Kalender (Gaußsche Osterformel, anonyme Form).</summary>
    Private Shared Function Ostersonntag(ByVal j As Integer) As Date
        Dim a = j Mod 19, b = j \ 100, c = j Mod 100
        Dim h = (19 * a + b - b \ 4 - (b - (b + 8) \ 25 + 1) \ 3 + 15) Mod 30
        Dim l = (32 + 2 * (b Mod 4) + 2 * (c \ 4) - h - c Mod 4) Mod 7
        Dim m = (a + 11 * h + 22 * l) \ 451
        Dim n = h + l - 7 * m + 114
        Return New Date(j, n \ 31, n Mod 31 + 1)
    End Function
#End Region

#Region "SEPA"
    ''' <summary>
    ''' Schreibt die Lastschriften als pain.008.002.02-Datei (ein PmtInf je Sequenztyp) an einen
    ''' erfragten Ort. Nothing bei Abbruch, sonst ein Ergebnis je Schuldner in Eingabereihenfolge;
    ''' nicht buchbare Konten werden mit Grund übergangen.
    ''' </summary>
    Public Shared Function toSEPAXML(ByVal quelle As Konto, ByVal ziele As List(Of Konto)) As List(Of KontoFeedback)
        Dim strIBAN = If(quelle.strKontonummer, "").Replace(" ", "").ToUpper
        If Not CheckIBAN(strIBAN) Then Throw New Exception("Die IBAN des Auftraggeberkontos ist ungültig.")
        If Not IstBIC(quelle.strBLZ) Then Throw New Exception("Zum Auftraggeberkonto ist keine gültige BIC bekannt.")
        If String.IsNullOrWhiteSpace(quelle.strGläubigernummer) Then Throw New Exception("Für das Auftraggeberkonto ist keine Gläubiger-Identifikationsnummer hinterlegt.")

        Dim strDatei = Speicherort("SEPA-XML-Datei (*.xml)|*.xml")
        If String.IsNullOrEmpty(strDatei) Then Return Nothing

        Dim feedback As New List(Of KontoFeedback)
        Dim gültige As New List(Of Konto)
        For Each ziel In ziele
            Dim strFehler As String = Nothing
            If ziel.intBetrag <= 0 Then
                strFehler = "Der Betrag ist nicht positiv."
            ElseIf Not CheckIBAN(ziel.strKontonummer) Then
                strFehler = "Die IBAN ist ungültig (Kontonummer oder BLZ prüfen)."
            ElseIf String.IsNullOrEmpty(ziel.strBLZ) Then
                strFehler = "Zur Bankleitzahl wurde keine BIC gefunden."
            ElseIf Not IstBIC(ziel.strBLZ) Then
                strFehler = "Die BIC '" & ziel.strBLZ & "' ist ungültig."
            ElseIf ziel.dtBenachrichtigungdatum = Nothing Then
                strFehler = "Es ist kein Datum der SEPA-Unterrichtung (Mandat) eingetragen."
            Else
                gültige.Add(ziel)
            End If
            feedback.Add(New KontoFeedback With {.ktoKunde = ziel, .blnSuccess = strFehler Is Nothing, .strErrorMessage = strFehler})
        Next
        If gültige.Count = 0 Then Return feedback

        Dim doc As New SEPA.Document
        Dim strMsgId = "MSG" & Now.ToString("yyyyMMddHHmmssfff")
        With doc.CstmrDrctDbtInitn.GrpHdr
            .MsgId = strMsgId
            .CreDtTm = Now
            .NbOfTxs = CStr(gültige.Count)
            .CtrlSum = gültige.Sum(Function(k) k.intBetrag * 0.01D)
            .CtrlSumSpecified = True
            .InitgPty = New SEPA.PartyIdentificationSEPA1 With {.Nm = Kürzen(UmlauteErsetzen(quelle.strInhaber), 70)}
        End With

        For Each gruppe In gültige.GroupBy(Function(k) k.sAbbuchungsSequenz)
            Dim pmt As New SEPA.PaymentInstructionInformationSDD With {
                .PmtInfId = strMsgId & "-" & gruppe.Key.ToString,
                .PmtMtd = SEPA.PaymentMethod2Code.DD,
                .PmtTpInf = New SEPA.PaymentTypeInformationSDD With {
                    .SvcLvl = New SEPA.ServiceLevelSEPA With {.Cd = SEPA.ServiceLevelSEPACode.SEPA},
                    .LclInstrm = New SEPA.LocalInstrumentSEPA With {.Cd = SEPA.LocalInstrumentSEPACode.CORE},
                    .SeqTp = gruppe.Key},
                .ReqdColltnDt = GetNextBookingDateFromToday(gruppe.Key = SEPA.SequenceType1Code.FRST),
                .Cdtr = New SEPA.PartyIdentificationSEPA5 With {.Nm = doc.CstmrDrctDbtInitn.GrpHdr.InitgPty.Nm},
                .CdtrAcct = New SEPA.CashAccountSEPA1 With {.Id = New SEPA.AccountIdentificationSEPA With {.IBAN = strIBAN}},
                .CdtrAgt = BICElement(quelle.strBLZ),
                .ChrgBr = SEPA.ChargeBearerTypeSEPACode.SLEV,
                .ChrgBrSpecified = True,
                .CdtrSchmeId = New SEPA.PartyIdentificationSEPA3 With {.Id = New SEPA.PartySEPA2 With {
                    .PrvtId = New SEPA.PersonIdentificationSEPA2 With {.Othr = New SEPA.RestrictedPersonIdentificationSEPA With {
                        .Id = quelle.strGläubigernummer.Trim,
                        .SchmeNm = New SEPA.RestrictedPersonIdentificationSchemeNameSEPA With {.Prtry = SEPA.IdentificationSchemeNameSEPA.SEPA}}}}}}
            For Each ziel In gruppe
                Dim strZweck = Kürzen(UmlauteErsetzen(ziel.strVerwendungszweck).Trim, 140)
                ' Die Kundennummer ist zugleich die Mandatsreferenz, das Unterrichtungsdatum das Datum der Unterschrift.
                pmt.DrctDbtTxInf.Add(New SEPA.DirectDebitTransactionInformationSDD With {
                    .PmtId = New SEPA.PaymentIdentificationSEPA With {.EndToEndId = CStr(ziel.intKundennummer)},
                    .InstdAmt = New SEPA.ActiveOrHistoricCurrencyAndAmountSEPA With {.Ccy = SEPA.ActiveOrHistoricCurrencyCodeEUR.EUR, .Value = ziel.intBetrag * 0.01D},
                    .DrctDbtTx = New SEPA.DirectDebitTransactionSDD With {.MndtRltdInf = New SEPA.MandateRelatedInformationSDD With {
                        .MndtId = CStr(ziel.intKundennummer), .DtOfSgntr = ziel.dtBenachrichtigungdatum.Date}},
                    .DbtrAgt = BICElement(ziel.strBLZ),
                    .Dbtr = New SEPA.PartyIdentificationSEPA2 With {.Nm = Kürzen(UmlauteErsetzen(ziel.strInhaber), 70)},
                    .DbtrAcct = New SEPA.CashAccountSEPA2 With {.Id = New SEPA.AccountIdentificationSEPA With {.IBAN = ziel.strKontonummer.Replace(" ", "").ToUpper}},
                    .RmtInf = If(strZweck = "", Nothing, New SEPA.RemittanceInformationSEPA1Choice With {.Item = strZweck})})
            Next
            doc.CstmrDrctDbtInitn.PmtInf.Add(pmt)
        Next

        Dim ns As New XmlSerializerNamespaces
        ns.Add("", "urn:iso:std:iso:20022:tech:xsd:pain.008.002.02")
        Using w = XmlWriter.Create(strDatei, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False), .Indent = True})
            Call New XmlSerializer(GetType(SEPA.Document)).Serialize(w, doc, ns)
        End Using
        Return feedback
    End Function

    Private Shared Function BICElement(ByVal strBIC As String) As SEPA.BranchAndFinancialInstitutionIdentificationSEPA1
        Return New SEPA.BranchAndFinancialInstitutionIdentificationSEPA1 With {.FinInstnId = New SEPA.FinancialInstitutionIdentificationSEPA1 With {.BIC = strBIC}}
    End Function

    Private Shared Function Kürzen(ByVal s As String, ByVal intLänge As Integer) As String
        Return If(s.Length > intLänge, s.Substring(0, intLänge), s)
    End Function
#End Region

#Region "DTAUS"
    ''' <summary>
    ''' Schreibt die Lastschriften als DTAUS-Datei (LK: A-Satz, je Lastschrift ein C-Satz mit
    ''' Erweiterungsteilen, E-Satz mit Kontrollsummen) an einen erfragten Ort. Nothing bei Abbruch,
    ''' sonst ein Ergebnis je Schuldner in Eingabereihenfolge.
    ''' </summary>
    Public Shared Function toDTAUS(ByVal quelle As Konto, ByVal ziele As List(Of Konto)) As List(Of KontoFeedback)
        If Not IstZiffern(quelle.strBLZ, 8, 8) OrElse Not IstZiffern(quelle.strKontonummer, 1, 10) Then Throw New Exception("Kontonummer oder BLZ des Auftraggeberkontos sind ungültig.")

        Dim strDatei = Speicherort("DTAUS-Datei (*.dta)|*.dta|Alle Dateien (*.*)|*.*")
        If String.IsNullOrEmpty(strDatei) Then Return Nothing

        Dim strAuftraggeber = DTAText(quelle.strInhaber)
        Dim sb As New StringBuilder
        ' A-Satz: LK = Lastschriften eines Kunden, Währung 1 = Euro
        sb.Append("0128ALK" & Zahl(quelle.strBLZ, 8) & "00000000" & Feld(strAuftraggeber, 27) & Date.Today.ToString("ddMMyy") & Space(4) &
                  Zahl(quelle.strKontonummer, 10) & Zahl(0, 10) & Space(15) & Space(8) & Space(24) & "1")

        Dim feedback As New List(Of KontoFeedback)
        Dim intAnzahl As Integer, lngSummeKto, lngSummeBLZ, lngSummeBetrag As Long
        For Each ziel In ziele
            Dim strFehler As String = Nothing
            If ziel.intBetrag <= 0 Then
                strFehler = "Der Betrag ist nicht positiv."
            ElseIf Not IstZiffern(ziel.strBLZ, 8, 8) Then
                strFehler = "Die Bankleitzahl '" & ziel.strBLZ & "' ist ungültig."
            ElseIf Not IstZiffern(ziel.strKontonummer, 1, 10) Then
                strFehler = "Die Kontonummer '" & ziel.strKontonummer & "' ist ungültig."
            Else
                Dim strBLZ = ziel.strBLZ.Trim, strKto = ziel.strKontonummer.Trim
                ' Erweiterungsteile: 01 Name des Zahlungspflichtigen, 02 Verwendungszweck, 03 Name des Auftraggebers
                Dim strName = DTAText(ziel.strInhaber), strZweck = DTAText(ziel.strVerwendungszweck).Trim
                Dim erw As New List(Of String)
                For i = 27 To strName.Length - 1 Step 27
                    erw.Add("01" & Feld(strName.Substring(i), 27))
                Next
                For i = 27 To strZweck.Length - 1 Step 27
                    erw.Add("02" & Feld(strZweck.Substring(i), 27))
                Next
                For i = 27 To strAuftraggeber.Length - 1 Step 27
                    erw.Add("03" & Feld(strAuftraggeber.Substring(i), 27))
                Next
                If erw.Count > 15 Then erw.RemoveRange(15, erw.Count - 15)

                ' C-Satz, Textschlüssel 05000 = Lastschrift (Einzugsermächtigung)
                Dim c As New StringBuilder
                c.Append((187 + 29 * erw.Count).ToString("0000") & "C" & "00000000" & strBLZ & Zahl(strKto, 10) & Zahl(0, 13) &
                         "05000" & " " & Zahl(0, 11) & Zahl(quelle.strBLZ, 8) & Zahl(quelle.strKontonummer, 10) & Zahl(ziel.intBetrag, 11) & Space(3) &
                         Feld(strName, 27) & Space(8))
                c.Append(Feld(strAuftraggeber, 27) & Feld(strZweck, 27) & "1" & Space(2) & erw.Count.ToString("00"))
                For i = 0 To erw.Count - 1
                    ' Die ersten zwei Teile füllen den zweiten 128er-Abschnitt, danach je vier einen weiteren.
                    If i = 2 OrElse (i > 2 AndAlso (i - 2) Mod 4 = 0) Then c.Append(Space(128 - c.Length Mod 128))
                    c.Append(erw(i))
                Next
                c.Append(Space((128 - c.Length Mod 128) Mod 128))
                sb.Append(c.ToString)

                intAnzahl += 1
                lngSummeKto += CLng(strKto)
                lngSummeBLZ += CLng(strBLZ)
                lngSummeBetrag += ziel.intBetrag
            End If
            feedback.Add(New KontoFeedback With {.ktoKunde = ziel, .blnSuccess = strFehler Is Nothing, .strErrorMessage = strFehler})
        Next
        If intAnzahl = 0 Then Return feedback

        ' E-Satz: Anzahl, Summe DM (0), Summen der Kontonummern, BLZ und Euro-Beträge
        sb.Append("0128E" & Space(5) & Zahl(intAnzahl, 7) & Zahl(0, 13) & Zahl(lngSummeKto, 17) & Zahl(lngSummeBLZ, 17) & Zahl(lngSummeBetrag, 13) & Space(51))
        File.WriteAllText(strDatei, sb.ToString, Encoding.ASCII)
        Return feedback
    End Function

    Private Shared Function IstZiffern(ByVal s As String, ByVal intMin As Integer, ByVal intMax As Integer) As Boolean
        Return s IsNot Nothing AndAlso Regex.IsMatch(s.Trim, "^[0-9]{" & intMin & "," & intMax & "}$")
    End Function

    ''' <summary>Text im DTAUS-Zeichensatz: Großbuchstaben, Ziffern, Leerzeichen und . , &amp; - / + * $ %</summary>
    Private Shared Function DTAText(ByVal s As String) As String
        Return Regex.Replace(UmlauteErsetzen(s).ToUpper, "['():?]", " ")
    End Function

    ''' <summary>Linksbündig mit Leerzeichen auf die Feldlänge gebracht.</summary>
    Private Shared Function Feld(ByVal s As String, ByVal intLänge As Integer) As String
        Return Kürzen(s, intLänge).PadRight(intLänge)
    End Function

    ''' <summary>Rechtsbündig mit Nullen auf die Feldlänge gebracht.</summary>
    Private Shared Function Zahl(ByVal wert As Object, ByVal intLänge As Integer) As String
        Return CStr(wert).Trim.PadLeft(intLänge, "0"c)
    End Function
#End Region

End Class
