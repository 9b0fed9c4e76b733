Imports System.Xml.Linq
Imports NOAH
Imports NOAH.SEPA

''' <summary>
''' xUnit creates a fresh instance for every test and calls Dispose after it. This puts back the
''' shared save-location delegate that SEPA_Datei and DTAUS_Datei overwrite, so later tests see the
''' program's own dialog again.
''' </summary>
Public Class BankingTests
    Implements IDisposable

    ''' <summary>
    ''' Every element of the generated SEPA file is expected in this pain.008.002.02 namespace. All
    ''' lookups below combine it with local names, so an element written without the namespace is
    ''' not found.
    ''' </summary>
    Private Shared ReadOnly P As XNamespace = "urn:iso:std:iso:20022:tech:xsd:pain.008.002.02"

    ''' <summary>Der Speicherdialog des Programms, nach jedem Test wieder eingesetzt (die Buchungstests gehen über ihn).</summary>
    Private Shared ReadOnly Dialog As Func(Of String, String) = Banking.Speicherort

    Public Sub Dispose() Implements IDisposable.Dispose
        Banking.Speicherort = Dialog
    End Sub

#Region "IBAN, BIC, Zeichensatz, Fälligkeit"
    <Fact>
    Public Sub IBAN_aus_Konto_und_zurueck()
        ' Beispielkonto der Bundesbank
        Assert.Equal("DE89370400440532013000", Banking.KtoBLZtoIBAN("532013000", "37040044"))
        Assert.True(Banking.CheckIBAN("DE89370400440532013000"))
        Dim kto = "", blz = ""
        ' Lower case and spaces in the input are accepted. The account number comes back without
        ' the leading zero the IBAN carries: 0532013000 becomes 532013000.
        Assert.True(Banking.IBANtoKtoBLZ("de89 3704 0044 0532 0130 00", kto, blz))
        Assert.Equal("532013000", kto)
        Assert.Equal("37040044", blz)
    End Sub

    <Fact>
    Public Sub Ungueltige_IBAN()
        ' Only the check digits differ from the valid IBAN above (88 instead of 89), so the
        ' checksum test must fail.
        Assert.False(Banking.CheckIBAN("DE88370400440532013000"))
        Dim kto = "", blz = ""
        Assert.False(Banking.IBANtoKtoBLZ("DE88370400440532013000", kto, blz))
        Assert.False(Banking.IBANtoKtoBLZ("", kto, blz))
        ' Both failing calls leave the ByRef outputs empty, so a failed parse returns neither a
        ' partial account number nor a partial bank code.
        Assert.Equal("", kto & blz)
        ' A non-digit in the account number yields an empty string instead of an IBAN.
        Assert.Equal("", Banking.KtoBLZtoIBAN("53201300X", "37040044"))
    End Sub

    <Fact>
    Public Sub BIC_aus_bicliste()
        ' The database is created fresh, so bicliste holds only the one row inserted next.
        TestDatenbank.NeuAnlegen()
        TestDatenbank.Ausführen("INSERT INTO bicliste (bankleitzahl, bic, country) VALUES ('37040044', 'COBADEFFXXX', 'DE')")
        Using con = TestDatenbank.Verbindung()
            Assert.Equal("COBADEFFXXX", Banking.BLZtoBIC("37040044", con))
            ' An unknown bank code gives an empty string, not an exception.
            Assert.Equal("", Banking.BLZtoBIC("12345678", con))
            ' The lookup works on the caller's connection and leaves it open for further use.
            Assert.Equal(ConnectionState.Open, con.State)
        End Using
    End Sub

    <Fact>
    Public Sub Bankzeichensatz()
        Dim s = Banking.UmlauteErsetzen("Jürgen Groß & Söhne, Café <Nr. 1>")
        ' Umlauts and ß become two letters, é loses its accent, & turns into + and each angle
        ' bracket becomes a space, so "Café <Nr. 1>" ends as "Cafe  Nr. 1 " with two spaces.
        Assert.Equal("Juergen Gross + Soehne, Cafe  Nr. 1 ", s)
        ' Applying the replacement to its own output changes nothing.
        Assert.Equal(s, Banking.UmlauteErsetzen(s))
    End Sub

    ''' <summary>
    ''' Worked example for 28.3.2024 plus 2: Good Friday 29.3, the weekend and Easter Monday 1.4 are
    ''' skipped, so 2.4 is the first booking day and 3.4 the second.
    ''' </summary>
    <Fact>
    Public Sub Faelligkeit_ueberspringt_Wochenenden_und_TARGET_Feiertage()
        ' Karfreitag 29.3. und Ostermontag 1.4.2024; Weihnachten und Neujahr
        Assert.Equal(#4/3/2024#, Banking.NächsterBuchungstag(#3/28/2024#, 2))
        ' From Monday 23.12.2024 plus 5: 24.12 counts, 25. and 26.12 are skipped, 27.12 counts,
        ' the weekend is skipped, 30. and 31.12 count, 1.1 is skipped, so 2.1.2025 is the fifth
        ' day.
        Assert.Equal(#1/2/2025#, Banking.NächsterBuchungstag(#12/23/2024#, 5))
    End Sub
#End Region

#Region "Lastschriftdateien"
    ''' <summary>
    ''' The name and customer number both carry nr, so PruefeFeedback can match entries by position.
    ''' The purpose is longer than 27 characters, which forces a DTAUS extension part. The
    ''' notification date stays Nothing unless given.
    ''' </summary>
    Private Shared Function Schuldner(nr As Long, kto As String, blz As String, cent As Long, Optional seq As SequenceType1Code = SequenceType1Code.FRST, Optional unterrichtet As Date = Nothing) As Banking.Konto
        Return New Banking.Konto With {.intKundennummer = nr, .strInhaber = "Müller, Hans " & nr, .strKontonummer = kto, .strBLZ = blz,
            .intBetrag = cent, .strVerwendungszweck = "Mitgliedsbeitrag 2024 und Zusatzbeitrag Jugend", .sAbbuchungsSequenz = seq, .dtBenachrichtigungdatum = unterrichtet}
    End Function

    ''' <summary>
    ''' Feedback must list every debtor in input order, with customer numbers 1, 2 and so on. An
    ''' entry counts as success exactly when its error message is empty.
    ''' </summary>
    Private Shared Sub PruefeFeedback(feedback As List(Of Banking.KontoFeedback), ParamArray erfolg() As Boolean)
        Assert.Equal(erfolg.Length, feedback.Count)
        For i = 0 To erfolg.Length - 1
            Assert.Equal(CLng(i + 1), feedback(i).ktoKunde.intKundennummer)
            Assert.Equal(erfolg(i), feedback(i).blnSuccess)
            Assert.Equal(erfolg(i), String.IsNullOrEmpty(feedback(i).strErrorMessage))
        Next
    End Sub

    ''' <summary>
    ''' Returns the local names of the direct children in document order, used to check the element
    ''' sequence.
    ''' </summary>
    Private Shared Function Namen(e As XElement) As String
        Return String.Join(" ", e.Elements.Select(Function(x) x.Name.LocalName))
    End Function

    <Fact>
    Public Sub SEPA_Datei()
        Dim quelle As New Banking.Konto With {.strInhaber = "Sportverein Musterstadt", .strGläubigernummer = "DE98ZZZ09999999999",
            .strKontonummer = "DE89370400440532013000", .strBLZ = "COBADEFFXXX"}
        ' Only debtors 1 and 2 are expected to succeed. Debtor 3 has no notification date, 4 an
        ' IBAN with changed check digits, 5 an empty BIC and 6 a zero amount.
        Dim ziele As New List(Of Banking.Konto) From {
            Schuldner(1, "DE02120300000000202051", "BYLADEM1001", 1250, SequenceType1Code.FRST, #1/15/2024#),
            Schuldner(2, "DE02500105170137075030", "INGDDEFFXXX", 3000, SequenceType1Code.RCUR, #2/1/2024#),
            Schuldner(3, "DE02500105170137075030", "INGDDEFFXXX", 3000),
            Schuldner(4, "DE03500105170137075030", "INGDDEFFXXX", 3000, , #2/1/2024#),
            Schuldner(5, "DE02500105170137075030", "", 3000, , #2/1/2024#),
            Schuldner(6, "DE02500105170137075030", "INGDDEFFXXX", 0, , #2/1/2024#)}

        ' A save dialog that returns Nothing makes toSEPAXML return Nothing instead of a feedback
        ' list.
        Banking.Speicherort = Function(filter) Nothing
        Assert.Null(Banking.toSEPAXML(quelle, ziele))

        Dim pfad = Path.GetTempFileName
        Banking.Speicherort = Function(filter) pfad
        ' Failing debtors are reported in the feedback but left out of the file, which is why
        ' NbOfTxs is 2.
        PruefeFeedback(Banking.toSEPAXML(quelle, ziele), True, True, False, False, False, False)

        Dim doc = XDocument.Load(pfad)
        Assert.All(doc.Descendants, Sub(e) Assert.Equal(P, e.Name.Namespace))
        Dim init = doc.Element(P + "Document").Element(P + "CstmrDrctDbtInitn")
        ' The FRST and the RCUR debtor each get their own PmtInf block, FRST first.
        Assert.Equal("GrpHdr PmtInf PmtInf", Namen(init))
        Dim hdr = init.Element(P + "GrpHdr")
        Assert.Equal("MsgId CreDtTm NbOfTxs CtrlSum InitgPty", Namen(hdr))
        Assert.Equal("2", hdr.Element(P + "NbOfTxs").Value)
        ' 42.50 is the control sum of the two written amounts, 1250 + 3000 cents.
        Assert.Equal("42.50", hdr.Element(P + "CtrlSum").Value)

        Dim pmt = init.Elements(P + "PmtInf").ToList
        For Each seq In {"FRST", "RCUR"}
            Dim pi = pmt(If(seq = "FRST", 0, 1))
            Assert.Equal("PmtInfId PmtMtd PmtTpInf ReqdColltnDt Cdtr CdtrAcct CdtrAgt ChrgBr CdtrSchmeId DrctDbtTxInf", Namen(pi))
            Assert.Equal("DD", pi.Element(P + "PmtMtd").Value)
            ' The leaf values of PmtTpInf, read in order, must give "SEPA CORE" followed by the
            ' sequence type, e.g. "SEPA CORE FRST".
            Assert.Equal("SEPA CORE " & seq, String.Join(" ", pi.Element(P + "PmtTpInf").Descendants.Where(Function(e) Not e.HasElements).Select(Function(e) e.Value)))
            ' The collection date comes from the same booking-day calculation, with the
            ' first-debit flag set only for the FRST block.
            Assert.Equal(Banking.GetNextBookingDateFromToday(seq = "FRST").ToString("yyyy-MM-dd"), pi.Element(P + "ReqdColltnDt").Value)
            Assert.Equal("DE89370400440532013000", pi.Element(P + "CdtrAcct").Value)
            Assert.Equal("COBADEFFXXX", pi.Element(P + "CdtrAgt").Value)
            Assert.Equal("SLEV", pi.Element(P + "ChrgBr").Value)
            Assert.Equal("DE98ZZZ09999999999", pi.Descendants(P + "Othr").Single.Element(P + "Id").Value)
            Assert.Equal("SEPA", pi.Descendants(P + "Prtry").Single.Value)
        Next

        Dim tx = pmt(0).Element(P + "DrctDbtTxInf")
        Assert.Equal("PmtId InstdAmt DrctDbtTx DbtrAgt Dbtr DbtrAcct RmtInf", Namen(tx))
        Assert.Equal("12.50", tx.Element(P + "InstdAmt").Value)
        Assert.Equal("EUR", tx.Element(P + "InstdAmt").Attribute("Ccy").Value)
        Dim mandat = tx.Element(P + "DrctDbtTx").Element(P + "MndtRltdInf")
        Assert.Equal("1", mandat.Element(P + "MndtId").Value)
        Assert.Equal("2024-01-15", mandat.Element(P + "DtOfSgntr").Value)
        Assert.Equal("BYLADEM1001", tx.Element(P + "DbtrAgt").Value)
        ' The debtor name passes through the bank character set, so Müller arrives as Mueller.
        Assert.Equal("Mueller, Hans 1", tx.Element(P + "Dbtr").Value)
        Assert.Equal("DE02120300000000202051", tx.Element(P + "DbtrAcct").Value)
        Assert.Equal("Mitgliedsbeitrag 2024 und Zusatzbeitrag Jugend", tx.Element(P + "RmtInf").Element(P + "Ustrd").Value)
        ' The RCUR block carries debtor 2's IBAN.
        Assert.Equal("DE02500105170137075030", pmt(1).Element(P + "DrctDbtTxInf").Element(P + "DbtrAcct").Value)
        File.Delete(pfad)
    End Sub

    <Fact>
    Public Sub DTAUS_Datei()
        ' The source uses a classic account number and bank code instead of IBAN and BIC, and so
        ' do the debtors.
        Dim quelle As New Banking.Konto With {.strInhaber = "Sportverein Musterstadt", .strKontonummer = "532013000", .strBLZ = "37040044"}
        ' Debtor 3's bank code contains a letter and debtor 4 has a zero amount, so only debtors 1
        ' and 2 are written.
        Dim ziele As New List(Of Banking.Konto) From {
            Schuldner(1, "202051", "12030000", 1250),
            Schuldner(2, "137075030", "50010517", 3000),
            Schuldner(3, "137075030", "5001051X", 3000),
            Schuldner(4, "137075030", "50010517", 0)}

        Banking.Speicherort = Function(filter) Nothing
        Assert.Null(Banking.toDTAUS(quelle, ziele))

        Dim pfad = Path.GetTempFileName
        Banking.Speicherort = Function(filter) pfad
        PruefeFeedback(Banking.toDTAUS(quelle, ziele), True, True, False, False)

        Dim s = File.ReadAllText(pfad, Text.Encoding.ASCII)
        ' The file holds one 128-character A record and two 256-character C records, each enlarged
        ' by its purpose extension, then one 128-character E record.
        Assert.Equal(128 + 256 + 256 + 128, s.Length)
        ' A-Satz
        Dim a = s.Substring(0, 128)
        ' The sender name appears upper-cased and padded to 27 characters, followed by today's
        ' date as ddMMyy and the sender account padded to ten digits.
        Assert.Equal("0128ALK3704004400000000SPORTVEREIN MUSTERSTADT    " & Date.Today.ToString("ddMMyy") & "    0532013000", a.Substring(0, 70))
        Assert.Equal("1", a.Substring(127))
        ' C-Satz mit einem Erweiterungsteil (Verwendungszweck)
        Dim c = s.Substring(128, 256)
        ' Numbers are zero-padded and text space-padded and upper-cased. The fields run: debtor
        ' bank code and account, creditor bank code and account, the amount 1250 cents in eleven
        ' digits, then the debtor name in 27 characters.
        Assert.Equal("0216C" & "00000000" & "12030000" & "0000202051" & New String("0"c, 13) & "05000 " & New String("0"c, 11) &
                     "37040044" & "0532013000" & "00000001250" & "   " & "MUELLER, HANS 1            ", c.Substring(0, 120))
        ' The second half holds the creditor name, the first 27 characters of the purpose and,
        ' after the extension marker 02, the rest of the purpose; the remainder is blank.
        Assert.Equal("SPORTVEREIN MUSTERSTADT    " & "MITGLIEDSBEITRAG 2024 UND Z" & "1  01" & "02USATZBEITRAG JUGEND        " & Space(40), c.Substring(128))
        ' The second C record starts at 384 = 128 + 256 and belongs to debtor 2, bank code
        ' 50010517.
        Assert.Equal("0216C0000000050010517", s.Substring(384, 21))
        ' E-Satz: Anzahl, DM-Summe, Summe Kontonummern, Summe BLZ, Summe Euro-Beträge
        Dim e = s.Substring(640)
        ' The E record totals only the written records: count 2, a zero DM sum, the sums of the
        ' account numbers and of the bank codes, and 4250 cents.
        Assert.Equal("0128E     0000002" & New String("0"c, 13) & (202051L + 137075030L).ToString.PadLeft(17, "0"c) &
                     (12030000L + 50010517L).ToString.PadLeft(17, "0"c) & "0000000004250", e.Substring(0, 77))
        Assert.Equal(Space(51), e.Substring(77))
        File.Delete(pfad)
    End Sub
#End Region

End Class
