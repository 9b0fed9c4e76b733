' Validates the cells of the first sheet of an Excel workbook before an insurance import and
' returns each rejected cell as a FehlerReport with a message and a cell address. The caller's
' form controls drive the checks: one ComboBox per field names the sheet column through the last
' word of its selected item, and a text box gives the first data row. A check box and two list
' boxes supply the known member numbers, and label Tags set the type of three extra columns. Each
' section reads its column row by row and treats an unreadable cell as an empty string. Excel is
' started through automation and is quit in a Finally block.
Imports Microsoft.Office.Interop

Partial Public Class MSExcel

#Region "Versicherungsimport"

    ''' <summary>
    ''' ctlList is searched only among its direct children, because the second Find argument is
    ''' False. Each named control must exist there with the expected type, since .First throws on no
    ''' match and the assignments cast to ComboBox, Label, CheckBox or ListBox. The function has no
    ''' Catch of its own, so any such exception reaches the caller after the Finally block has quit
    ''' Excel. In that case no partial list is returned. bKtoIsIBAN switches the bank section
    ''' between BLZ plus account number rules and an IBAN check.
    ''' </summary>
    Public Shared Function TabellePrüfenVersicherungen(ByVal strPfad As String, ByRef ctlList As Control.ControlCollection, ByVal bKtoIsIBAN As Boolean) As List(Of FehlerReport)
        AlleExcelProzesseKillen()

        ' Reports are appended in the order of the sections below and, inside a section, by
        ' ascending row. One cell can produce more than one report.
        Dim xlsFehler As New List(Of FehlerReport)

        ' CreateObject starts Excel through COM automation. This method owns the instance and
        ' releases it in the Finally block, whatever happens in between.
        Dim xlAnwendung As Excel.Application = CreateObject("Excel.Application") 'Als Objekt deklarieren
        Dim XlBlatt As Excel._Worksheet
        Dim xlMappe As Excel.Workbook
        Dim strValue As String
        Dim intXLImportVonZeile As Integer
        Dim cmbSpalte As ComboBox
        Dim bValue As Boolean

        Try
            ' If opening fails, xlMappe stays Nothing and the exception leaves through the Finally
            ' block, which still closes the workbooks and quits Excel.
            xlMappe = xlAnwendung.Workbooks.Open(strPfad)
            ' Only the first worksheet is validated; other sheets in the workbook are never read.
            XlBlatt = xlMappe.Worksheets(1)
            ' First data row of the sheet, shared by every loop below. CInt throws on text that is
            ' not a number, such as an empty box, which ends the method before any check runs.
            intXLImportVonZeile = CInt(ctlList.Find("txtLineOffset2", False).First.Text)

            'PLZ prüfen
            cmbSpalte = ctlList.Find("cmbXLSImportVNPLZ", False).First
            ' An item beginning with '<' means no column is assigned, and the whole field is
            ' skipped. Each combo needs a selected item, because ToString on a missing selection
            ' throws.
            If Not cmbSpalte.SelectedItem.ToString.StartsWith("<") Then
                ' Rows run from the start row up to UsedRange.Rows.Count. That is the number of
                ' rows in the used range, so it equals the last row number only when the used
                ' range begins in row 1. The bound is evaluated once, when the loop starts. The
                ' same loop shape repeats for every field below.
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        ' The address is the last space-separated word of the selected item plus
                        ' the row number: item 'Tabellenspalte C' with I = 5 gives cell 'C5'. An
                        ' empty cell returns Nothing for Value, so ToString throws and the Catch
                        ' turns the cell into an empty string.
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        ' Any failure while reading becomes an empty string, including an address
                        ' Excel cannot parse. An unusable column setting therefore shows up as
                        ' empty cells, not as an exception.
                        strValue = ""
                    End Try

                    ' Empty postal codes are accepted; only filled cells are checked.
                    If strValue <> "" Then
                        'Ist die PLZ numerisch?
                        If Not IsNumeric(strValue) Then
                            xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Die angegebene Postleitzahl '" & strValue & "' ist nicht numerisch.",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                        End If

                        'Hat die PLZ max. 5 Ziffern?
                        If strValue.Length > 5 Then
                            ' The length test is independent of the numeric test. '1234567' gets
                            ' one report (too long), while 'ABCDEF' gets two.
                            xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Die angegebene Postleitzahl '" & strValue & "' ist zu lang (maximal 5 Ziffern).",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                        End If
                    End If
                Next
            End If

            'Telefon prüfen
            cmbSpalte = ctlList.Find("cmbXLSImportVNTelefon", False).First
            If Not cmbSpalte.SelectedItem.ToString.StartsWith("<") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    ' No empty check is needed here: an empty string has length 0 and passes, so
                    ' only texts over 255 characters are reported.
                    If strValue.Length > 255 Then
                        xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Die angegebene Telefonnummer '" & strValue & "' ist zu lang (maximal 255 Zeichen).",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                    End If
                Next
            End If

            'Email prüfen
            cmbSpalte = ctlList.Find("cmbXLSImportVNEmail", False).First
            If Not cmbSpalte.SelectedItem.ToString.StartsWith("<") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    If strValue <> "" Then
                        'Hat die Adresse max. 255 Zeichen?
                        If strValue.Length > 255 Then
                            xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Die angegebene Emailadresse '" & strValue & "' ist zu lang.",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                        End If

                        'Hat die Adresse ein @?
                        If Not strValue.Contains("@") Then
                            ' The address rules are layered. Without '@', only that report is
                            ' made. With '@', the dot tests follow. So an address lacking both '@'
                            ' and '.' yields just the '@' report, and the length report can come
                            ' on top of any of them.
                            xlsFehler.Add(New FehlerReport With {
                              .Fehlerbeschreibung = "Die angegebene Emailadresse '" & strValue & "' ist ungueltig (enthaelt kein @).",
                              .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                        Else
                            'Hat die Adresse min ein . ?
                            If Not strValue.Contains(".") Then
                                xlsFehler.Add(New FehlerReport With {
                                  .Fehlerbeschreibung = "Die angegebene Emailadresse '" & strValue & "' ist ungueltig (enthaelt keinen Punkt).",
                                  .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                                'Hat die Adresse einen Punkt nach dem @?
                            ElseIf strValue.IndexOf("@") > strValue.LastIndexOf(".") Then
                                xlsFehler.Add(New FehlerReport With {
                                  .Fehlerbeschreibung = "Die angegebene Emailadresse '" & strValue & "' ist ungueltig (kein Punkt nach dem @).",
                                  .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                            End If
                        End If
                    End If
                Next
            End If

            'Bankverbindung
            If bKtoIsIBAN = False Then
                ' The BLZ column is read only for classic account data. With IBAN it is not
                ' touched at all.
                cmbSpalte = ctlList.Find("cmbXLSImportVNBLZ", False).First
                If Not cmbSpalte.SelectedItem.ToString.StartsWith("<") Then
                    'BLZ-Prüfung
                    For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                        Try
                            strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                        Catch
                            strValue = ""
                        End Try

                        ' Empty BLZ cells pass, as empty postal codes do. The numeric and length
                        ' reports can both apply to one cell.
                        If strValue <> "" Then
                            'Muss die BLZ numerisch sein?
                            If Not IsNumeric(strValue) Then
                                xlsFehler.Add(New FehlerReport With {
                                              .Fehlerbeschreibung = "Die angegebene Bankleitzahl '" & strValue & "' ist nicht numerisch.",
                                              .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                            End If

                            'Hat die Bankleitzahl max 8 Ziffern?
                            If strValue.Length > 8 Then
                                xlsFehler.Add(New FehlerReport With {
                                              .Fehlerbeschreibung = "Die angegebene Bankleitzahl '" & strValue & "' ist zu lang (maximal 8 Ziffern).",
                                              .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                            End If
                        End If
                    Next
                End If
            End If
            ' Unlike the BLZ, the account column is checked in both modes. bKtoIsIBAN picks the
            ' rule for every filled cell inside the loop.
            cmbSpalte = ctlList.Find("cmbXLSImportVNKonto", False).First
            If Not cmbSpalte.SelectedItem.ToString.StartsWith("<") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    If strValue <> "" Then
                        If bKtoIsIBAN = True Then
                            'Pruefung der IBAN-Nummer
                            If Not Banking.CheckIBAN(strValue) Then
                                ' Banking.CheckIBAN alone decides here; no numeric or length rule
                                ' is applied to IBAN values.
                                xlsFehler.Add(New FehlerReport With {
                                              .Fehlerbeschreibung = "Die angegebene IBAN-Nummer '" & strValue & "' ist ungültig.",
                                              .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                            End If
                        Else
                            'Muss die Kontonummer numerisch sein?
                            If Not IsNumeric(strValue) Then
                                xlsFehler.Add(New FehlerReport With {
                                              .Fehlerbeschreibung = "Die angegebene Kontonummer '" & strValue & "' ist nicht numerisch.",
                                              .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                            End If

                            'Hat die Kontonummer max. 10 Ziffern?
                            If strValue.Length > 10 Then
                                xlsFehler.Add(New FehlerReport With {
                                              .Fehlerbeschreibung = "Die angegebene Kontonummer '" & strValue & "' ist zu lang (maximal 10 Ziffern).",
                                              .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                            End If
                        End If
                    End If
                Next
            End If

            'Abschlussdatum prüfen
            cmbSpalte = ctlList.Find("cmbXLSImportAbschlussdatum", False).First
            If Not cmbSpalte.SelectedItem.ToString.StartsWith("<") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    'Ist das Feld ein Datum und nicht leer?
                    If Not IsDate(strValue) Or strValue = "" Then
                        ' Every row in range must hold a text that IsDate accepts. Empty or
                        ' unreadable cells are reported too, with an empty value in the message,
                        ' so a start date is required in each row.
                        xlsFehler.Add(New FehlerReport With {
                                      .Fehlerbeschreibung = "Das angegebene Datum '" & strValue & "' ist ungueltig.",
                                      .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                    End If
                Next
            End If

            'Enddatum prüfen
            cmbSpalte = ctlList.Find("cmbXLSImportEnddatum", False).First
            If Not cmbSpalte.SelectedItem.ToString.StartsWith("<") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    'Ist das Feld ein Datum und nicht leer?
                    If Not IsDate(strValue) Or strValue = "" Then
                        ' Same rule as the start date: an empty end date is reported as well.
                        xlsFehler.Add(New FehlerReport With {
                                      .Fehlerbeschreibung = "Das angegebene Datum '" & strValue & "' ist ungueltig.",
                                      .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                    End If
                Next
            End If

            'Aktivierungsstatus
            cmbSpalte = ctlList.Find("cmbXLSImportVAktiv", False).First
            ' From here on, most fields run only when the item starts with 'Tabellenspalte'. Any
            ' other item skips the field, not just one beginning with '<'.
            If cmbSpalte.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    'lediglich 1/0 und Ja/Nein unterstuetzen
                    If strValue <> "1" And strValue <> "0" And
                        strValue <> "Ja" And strValue <> "Nein" Then
                        ' Only the four exact texts pass. An empty cell, or a variant such as ' 1'
                        ' with a space, is reported.
                        xlsFehler.Add(New FehlerReport With {
                                      .Fehlerbeschreibung = "Der angegebene Aktivitätsstatus '" & strValue & "' wird nicht unterstuetzt. Bitte Ja/Nein oder 1/0 verwenden.",
                                      .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                    End If
                Next
            End If

            'Versicherung
            cmbSpalte = ctlList.Find("cmbXLSImportVersicherungstyp", False).First
            If cmbSpalte.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    'Versicherung vorhanden?
                    If cmbSpalte.FindStringExact(strValue) = -1 Or
                        strValue.StartsWith("Tabellenspalte") Then
                        ' The cell value is looked up among the items of the same ComboBox that
                        ' chooses the column, so that combo holds both the column items and the
                        ' insurance names. FindStringExact would also match the column items
                        ' themselves, so values starting with 'Tabellenspalte' are rejected
                        ' explicitly. Or evaluates both conditions.
                        xlsFehler.Add(New FehlerReport With {
                                      .Fehlerbeschreibung = "Der angegebene Versicherungs '" & strValue & "' existiert nicht in NOAHs Versicherungsliste. Bitte Schreibweise und Existenz der Versicherung pruefen.",
                                      .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                    End If
                Next
            End If

            'Versicherungsbeitrag
            cmbSpalte = ctlList.Find("cmbXLSImportVBeitrag", False).First
            If cmbSpalte.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    'Numerisch?
                    If Not IsNumeric(strValue.Replace("€", "").Trim) Then
                        ' The euro sign is removed and the rest trimmed before IsNumeric, so
                        ' '12,50 €' is tested as '12,50'. Decimal and thousands separators are
                        ' read as IsNumeric parses them. Empty cells fail IsNumeric and are
                        ' reported.
                        xlsFehler.Add(New FehlerReport With {
                                      .Fehlerbeschreibung = "Der angegebene Beitrag '" & strValue & "' ist ungueltig.",
                                      .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                    End If
                Next
            End If

            'Zusatzbeitrag
            cmbSpalte = ctlList.Find("cmbXLSImportVZusatzbeitrag", False).First
            ' Zusatzbeitrag, Grundwert and Verwaltungsgebühr use the same euro-stripped numeric
            ' rule as the contribution; only the message text differs.
            If cmbSpalte.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    'Numerisch?
                    If Not IsNumeric(strValue.Replace("€", "").Trim) Then
                        xlsFehler.Add(New FehlerReport With {
                                      .Fehlerbeschreibung = "Der angegebene Zusatzbeitrag '" & strValue & "' ist ungueltig.",
                                      .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                    End If
                Next
            End If

            'Sonderbeitrag (1/0 oder Ja/Nein)
            cmbSpalte = ctlList.Find("cmbXLSImportSonderbeitrag", False).First
            ' Same four accepted texts as the activity status. An empty cell is reported here too.
            If cmbSpalte.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    'lediglich 1/0 und Ja/Nein unterstuetzen
                    If strValue <> "1" And strValue <> "0" And
                        strValue <> "Ja" And strValue <> "Nein" Then
                        xlsFehler.Add(New FehlerReport With {
                                      .Fehlerbeschreibung = "Der angegebene Sonderbeitragsstatus '" & strValue & "' wird nicht unterstuetzt. Bitte Ja/Nein oder 1/0 verwenden.",
                                      .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                    End If
                Next
            End If

            'Grundwert
            cmbSpalte = ctlList.Find("cmbXLSImportGrundwert", False).First
            If cmbSpalte.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    'Numerisch?
                    If Not IsNumeric(strValue.Replace("€", "").Trim) Then
                        xlsFehler.Add(New FehlerReport With {
                                      .Fehlerbeschreibung = "Der angegebene Grundwert '" & strValue & "' ist ungueltig.",
                                      .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                    End If
                Next
            End If

            'Verwaltungsgebühr
            cmbSpalte = ctlList.Find("cmbXLSImportVerwaltungsgebühr", False).First
            If cmbSpalte.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    'Numerisch?
                    If Not IsNumeric(strValue.Replace("€", "").Trim) Then
                        xlsFehler.Add(New FehlerReport With {
                                      .Fehlerbeschreibung = "Die angegebene Verwaltungsgebühr '" & strValue & "' ist ungueltig.",
                                      .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                    End If
                Next
            End If

            'Alte Mitgliedsnummer(n) prüfen
            bValue = CType(ctlList.Find("chkXLSImportAlteNr", False).First, CheckBox).Checked
            ' Member numbers are checked without any column-selection test, so this loop always
            ' runs. If the selected item names no column, every Range call fails and each row is
            ' looked up as an empty string.
            cmbSpalte = ctlList.Find("cmbXLSImportMitgliedsnummer", False).First
            For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                Try
                    strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                Catch
                    strValue = ""
                End Try

                ' The check box chooses the reference list once for the whole run. Checked
                ' compares against lstMitgliedsnummernAlt; unchecked compares against
                ' lstMitgliedsnummern.
                If bValue = True Then
                    'Alte Mitgliedsnummer
                    If CType(ctlList.Find("lstMitgliedsnummernAlt", False).First, ListBox).FindStringExact(strValue) = -1 Then
                        ' FindStringExact returns -1 when no list box item matches the whole cell
                        ' text. The list box is looked up again through Find for every row.
                        xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Die angegebene Nummer '" & strValue & "' ist keinem NOAH Mitglied als 'Alte Nr.' zugeordnet. Bitte Schreibweise pruefen, oder diese Nummer einem Mitglied zuweisen.",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                    End If
                Else
                    'NOAH Mitgliedsnummer
                    If CType(ctlList.Find("lstMitgliedsnummern", False).First, ListBox).FindStringExact(strValue) = -1 Then
                        xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Die angegebene Nummer '" & strValue & "' existiert nicht als 'NOAH Mitgliedsnummer'. Bitte Schreibweise pruefen.",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                    End If
                End If
            Next

            'Vanrede prüfen
            cmbSpalte = ctlList.Find("cmbXLSImportVersicherungsnehmerAnrede", False).First
            ' The greeting column is checked only when a sheet column is chosen.
            If cmbSpalte.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    'lediglich <keine>/Herr/Frau/Firma/Familie/Eheleute und leere Felder erlauben
                    If strValue <> "<keine>" And strValue <> "Herr" And
                        strValue <> "Frau" And strValue <> "Firma" And
                        strValue <> "Familie" And strValue <> "Eheleute" And
                        strValue <> "" Then

                        ' Unlike the yes/no fields, an empty cell passes here. '<keine>' is
                        ' accepted as a literal cell text.
                        xlsFehler.Add(New FehlerReport With {
                                      .Fehlerbeschreibung = "Die angegebene Anrede '" & strValue & "' wird nicht unterstuetzt. Bitte <keine>/Herr/Frau/Firma/Familie/Eheleute oder ein leeres Feld verwenden.",
                                      .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                    End If
                Next
            End If


            'Zusatzspalten
            'Z1
            Dim lbl As System.Windows.Forms.Label = ctlList.Find("lblXLSImportVZusatzspalte1", False).First
            ' Each extra column pairs a label with a combo. The label's Tag selects the rule, and
            ' its Text names the column in the messages. A Tag other than 'Integer', 'Double' or
            ' 'Boolean', including Nothing, matches no branch, so the rows are read without
            ' reports.
            cmbSpalte = ctlList.Find("cmbXLSImportVZusatzspalte1", False).First
            If cmbSpalte.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    If lbl.Tag = "Integer" Then
                        'Numerisch?
                        If Not IsNumeric(strValue) OrElse CDbl(strValue) <> Fix(CDbl(strValue)) Then
                            ' OrElse stops after a failed IsNumeric, so CDbl never sees a
                            ' non-numeric text. A number passes only if Fix leaves it unchanged: 7
                            ' passes, while 2.5 truncates to 2 and is reported. Empty cells fail
                            ' IsNumeric and are reported.
                            xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Der angegebene Wert '" & strValue & "' ist für die Spalte '" & lbl.Text & "' ungueltig. In dieser Spalte duerfen nur ganze Zahlen verwendet werden.",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                        End If
                    ElseIf lbl.Tag = "Double" Then
                        'Numerisch?
                        If Not IsNumeric(strValue.Replace("€", "").Trim) Then
                            ' Same euro-stripped test as the contribution fields, so fractional
                            ' amounts pass here.
                            xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Der angegebene Wert '" & strValue & "' ist für die Spalte '" & lbl.Text & "' ungueltig. In dieser Spalte duerfen nur Betraege verwendet werden.",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                        End If
                    ElseIf lbl.Tag = "Boolean" Then
                        'Muss als Ja/Nein oder 1/0 sein
                        'lediglich 1/0 und Ja/Nein unterstuetzen
                        If strValue <> "1" And strValue <> "0" And
                            strValue <> "Ja" And strValue <> "Nein" Then
                            ' Same four accepted texts as the activity status; an empty cell is
                            ' reported.
                            xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Der angegebene Wert '" & strValue & "' ist für die Spalte '" & lbl.Text & "' ungueltig. Bitte nur Ja/Nein oder 1/0 verwenden.",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                        End If
                    End If
                Next
            End If

            'Z2
            lbl = ctlList.Find("lblXLSImportVZusatzspalte2", False).First
            ' Z2 and Z3 repeat the Z1 rules with their own label and combo. lbl is reassigned so
            ' the messages carry the matching column title.
            cmbSpalte = ctlList.Find("cmbXLSImportVZusatzspalte2", False).First
            If cmbSpalte.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    If lbl.Tag = "Integer" Then
                        'Numerisch?
                        If Not IsNumeric(strValue) OrElse CDbl(strValue) <> Fix(CDbl(strValue)) Then
                            xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Der angegebene Wert '" & strValue & "' ist für die Spalte '" & lbl.Text & "' ungueltig. In dieser Spalte duerfen nur ganze Zahlen verwendet werden.",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                        End If
                    ElseIf lbl.Tag = "Double" Then
                        'Numerisch?
                        If Not IsNumeric(strValue.Replace("€", "").Trim) Then
                            xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Der angegebene Wert '" & strValue & "' ist für die Spalte '" & lbl.Text & "' ungueltig. In dieser Spalte duerfen nur Betraege verwendet werden.",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                        End If
                    ElseIf lbl.Tag = "Boolean" Then
                        'Muss als Ja/Nein oder 1/0 sein
                        'lediglich 1/0 und Ja/Nein unterstuetzen
                        If strValue <> "1" And strValue <> "0" And
                            strValue <> "Ja" And strValue <> "Nein" Then
                            xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Der angegebene Wert '" & strValue & "' ist für die Spalte '" & lbl.Text & "' ungueltig. Bitte nur Ja/Nein oder 1/0 verwenden.",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                        End If
                    End If
                Next
            End If

            'Z3
            lbl = ctlList.Find("lblXLSImportVZusatzspalte3", False).First
            ' Third extra column, with the same three typed rules and its own label.
            cmbSpalte = ctlList.Find("cmbXLSImportVZusatzspalte3", False).First
            If cmbSpalte.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For I As Integer = intXLImportVonZeile To XlBlatt.UsedRange.Rows.Count
                    Try
                        strValue = XlBlatt.Range(cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I).Value.ToString
                    Catch
                        strValue = ""
                    End Try

                    If lbl.Tag = "Integer" Then
                        'Numerisch?
                        If Not IsNumeric(strValue) OrElse CDbl(strValue) <> Fix(CDbl(strValue)) Then
                            xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Der angegebene Wert '" & strValue & "' ist für die Spalte '" & lbl.Text & "' ungueltig. In dieser Spalte duerfen nur ganze Zahlen verwendet werden.",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                        End If
                    ElseIf lbl.Tag = "Double" Then
                        'Numerisch?
                        If Not IsNumeric(strValue.Replace("€", "").Trim) Then
                            xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Der angegebene Wert '" & strValue & "' ist für die Spalte '" & lbl.Text & "' ungueltig. In dieser Spalte duerfen nur Betraege verwendet werden.",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                        End If
                    ElseIf lbl.Tag = "Boolean" Then
                        'Muss als Ja/Nein oder 1/0 sein
                        'lediglich 1/0 und Ja/Nein unterstuetzen
                        If strValue <> "1" And strValue <> "0" And
                            strValue <> "Ja" And strValue <> "Nein" Then
                            xlsFehler.Add(New FehlerReport With {
                                          .Fehlerbeschreibung = "Der angegebene Wert '" & strValue & "' ist für die Spalte '" & lbl.Text & "' ungueltig. Bitte nur Ja/Nein oder 1/0 verwenden.",
                                          .Zelle = cmbSpalte.SelectedItem.ToString.Split(" ".ToCharArray).Last & I})
                        End If
                    End If
                Next
            End If

            ' The workbook is closed before the application quits; Excel is quit in any case, also
            ' after an exception. AlleExcelProzesseKillen then runs after Quit, matching its call
            ' before Excel was started.
            xlMappe.Close()
        Finally
            ' Closes any workbooks still open, before Excel is quit. After an exception, this
            ' includes the file opened above.
            xlAnwendung.Workbooks.Close()
            xlAnwendung.Quit()

            AlleExcelProzesseKillen()
        End Try

        ' Reached only when no exception occurred. An empty list means every checked cell passed.
        Return xlsFehler

    End Function

#End Region

End Class
