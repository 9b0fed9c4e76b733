' Checks each row of the first worksheet of an Excel workbook against the column mapping chosen on
' an import form, and collects one error entry for each failed rule so that problems can be shown
' before member data are used. The single method opens Excel through COM and reads the start row
' and each field's mapping from named controls in the passed control collection. It then runs one
' block per field in a fixed sequence, and each block walks the same row range and appends to one
' shared list. A mapped column is taken as the last space-separated word of the selected combo box
' item and joined with the row number to form a cell address. Report entries therefore come out
' ordered by field block first and by row second.
Imports System.Runtime.InteropServices.Marshal
Imports System.Globalization.CultureInfo
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class MSExcel
    ''' <summary>
    ''' Returns the FehlerReport entries for the workbook at strPfad, and an empty list means every
    ''' active check passed. ctlList must hold, as direct children, the txtLineOffset text box,
    ''' every combo box looked up below and the three lblXLSImportZusatzspalte labels, because each
    ''' lookup takes First of Find with searchAllChildren False and throws when nothing is found.
    ''' Each of those combo boxes needs a selected item, or SelectedItem.ToString throws. bKtoIsIBAN
    ''' switches the account check to IBAN rules and skips the bank code check.
    ''' </summary>
    Public Shared Function TabellePrüfenMitglieder(ByVal strPfad As String, ByRef ctlList As System.Windows.Forms.Control.ControlCollection, ByVal bKtoIsIBAN As Boolean) As List(Of MSExcel.FehlerReport)

        ' Called here and once more in the Finally block, so the Excel instance created next is
        ' bracketed by these two calls.
        AlleExcelProzesseKillen()

        ' Shared result list: every check block appends to it and nothing removes entries, so one
        ' cell can appear several times when it breaks more than one rule.
        Dim lReport As New List(Of MSExcel.FehlerReport)
        ' The instance is created before the Try, so if CreateObject fails the exception leaves
        ' the method without reaching the Finally block.
        Dim xlsApp As Excel.Application = CreateObject("Excel.Application")
        Try
            ' Opening happens inside the Try, so a failing Open still runs the Finally block that
            ' quits this Excel instance. Only the first worksheet is checked, and other sheets are
            ' ignored.
            Dim xlsWBook As Excel.Workbook = xlsApp.Workbooks.Open(strPfad)
            Dim xlsWsheet As Excel._Worksheet = CType(xlsWBook.Worksheets.Item(1), _Worksheet)

            ' Every loop assigns this through the Try/Catch below, so it is never Nothing when the
            ' tests read it.
            Dim strTestValue As String
            ' First data row, for example 2 when row 1 holds headers; every loop below starts
            ' here. CInt throws on non-numeric text such as an empty box, and that exception is
            ' not caught here but still passes through the Finally block.
            Dim intOffset As Integer = CInt(ctlList.Find("txtLineOffset", False).First.Text)
            ' Reused for every field block, and each block reassigns it before reading
            ' SelectedItem.
            Dim cmbTest As System.Windows.Forms.ComboBox

            'Prüfung Sparte ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportSparte", False).First, System.Windows.Forms.ComboBox)
            ' Value-list fields are only checked when a "Tabellenspalte ..." item is selected, and
            ' the combo box's own items then serve as the allowed values. Any other selected item
            ' skips the whole block.
            If cmbTest.SelectedItem.ToString.StartsWith("Tabellenspalte") = True Then
                ' The loop ends at UsedRange.Rows.Count, the number of rows in the used range;
                ' when intOffset is larger the loop does not run and nothing is reported for this
                ' field.
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        ' The column is the last space-separated word of the selected item:
                        ' "Tabellenspalte C" gives "C", and row 7 gives the address "C7". An empty
                        ' cell has Value Nothing, so ToString throws and the Catch turns the cell
                        ' into "".
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    ' A value is valid only if FindStringExact, which ignores case, finds it among
                    ' the combo box items. A cell whose text is itself a column entry such as
                    ' "Tabellenspalte B" would match, so it is rejected explicitly.
                    If cmbTest.FindStringExact(strTestValue) = -1 Or strTestValue.StartsWith("Tabellenspalte") Then
                        Dim rep As New MSExcel.FehlerReport
                        rep.Fehlerbeschreibung = "Die angegebene Sparte '" & strTestValue & "' existiert nicht in NOAHs Spartenliste. Bitte Schreibweise und Existenz der Sparte pruefen."
                        ' Zelle receives the same column-and-row address that was read, for
                        ' example "C7", so the report points at the offending cell.
                        rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                        lReport.Add(rep)
                    End If
                Next
            End If

            'Prüfung Bundesland ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportBundesland", False).First, System.Windows.Forms.ComboBox)
            ' Same value-list rule as for Sparte, applied to the state column with its own
            ' message.
            If cmbTest.SelectedItem.ToString.StartsWith("Tabellenspalte") = True Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    If cmbTest.FindStringExact(strTestValue) = -1 Or strTestValue.StartsWith("Tabellenspalte") Then
                        Dim rep As New MSExcel.FehlerReport
                        rep.Fehlerbeschreibung = "Das angegebene Bundesland '" & strTestValue & "' existiert nicht. Bitte Schreibweise pruefen."
                        rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                        lReport.Add(rep)
                    End If
                Next
            End If

            'Prüfung PLZ ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportPLZ", False).First, System.Windows.Forms.ComboBox)
            ' Free-text fields use a different switch: an item starting with "<" turns the check
            ' off, and any other item is read as a column entry.
            If cmbTest.SelectedItem.ToString.StartsWith("<") = False Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try

                    ' Empty postal codes are accepted, and only filled cells are tested.
                    If strTestValue <> "" Then
                        ' A numeric cell arrives as the number's text, so a code shown as 01234
                        ' but stored as the number 1234 reads back as "1234" and passes both
                        ' tests. Text such as "12A45" is reported.
                        If IsNumeric(strTestValue) = False Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Die angegebene Postleitzahl '" & strTestValue & "' ist nicht numerisch."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        End If

                        ' Independent of the numeric test, so "123456A" yields two entries: one
                        ' for non-numeric text and one for a length of 7, which is over 5.
                        If strTestValue.Length > 5 Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Die angegebene Postleitzahl '" & strTestValue & "' ist zu lang (maximal 5 Ziffern)."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        End If
                    End If
                Next
            End If

            'Prüfung Telefon ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportTelefon", False).First, System.Windows.Forms.ComboBox)
            If cmbTest.SelectedItem.ToString.StartsWith("<") = False Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    ' Telephone cells are only limited in length: empty or non-numeric text
                    ' passes, and 256 or more characters are reported.
                    If strTestValue.Length > 255 Then
                        Dim rep As New MSExcel.FehlerReport
                        rep.Fehlerbeschreibung = "Die angegebene Telefonnummer '" & strTestValue & "' ist zu lang (maximal 255 Zeichen)."
                        rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                        lReport.Add(rep)
                    End If
                Next
            End If

            'Prüfung Telefax ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportTelefax", False).First, System.Windows.Forms.ComboBox)
            If cmbTest.SelectedItem.ToString.StartsWith("<") = False Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    ' Same 255-character limit as for telephone numbers, and empty cells pass.
                    If strTestValue.Length > 255 Then
                        Dim rep As New MSExcel.FehlerReport
                        rep.Fehlerbeschreibung = "Die angegebene Telefaxnummer '" & strTestValue & "' ist zu lang (maximal 255 Zeichen)."
                        rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                        lReport.Add(rep)
                    End If
                Next
            End If

            'Prüfung Email ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportEmail", False).First, System.Windows.Forms.ComboBox)
            If cmbTest.SelectedItem.ToString.StartsWith("<") = False Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try

                    ' Empty e-mail cells pass without any entry.
                    If strTestValue <> "" Then
                        ' The length test stands apart from the structure tests below, so a long
                        ' malformed address gets two entries.
                        If strTestValue.Length > 255 Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Die angegebene Emailadresse '" & strTestValue & "' ist zu lang."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        End If
                        ' The structure tests form one ElseIf chain, so at most one of them is
                        ' reported per cell: the first that fails, in the order no "@", no ".", no
                        ' "." after the "@".
                        If strTestValue.Contains("@") = False Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Die angegebene Emailadresse '" & strTestValue & "' ist ungueltig (enthaelt kein @)."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        ElseIf strTestValue.Contains(".") = False Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Die angegebene Emailadresse '" & strTestValue & "' ist ungueltig (enthaelt keinen Punkt)."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        ElseIf (strTestValue.IndexOf("@") > strTestValue.LastIndexOf(".")) Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Die angegebene Emailadresse '" & strTestValue & "' ist ungueltig (kein Punkt nach dem @)."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        End If
                    End If
                Next
            End If

            'Prüfung Eintrittsdatum ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportEintrittsdatum", False).First, System.Windows.Forms.ComboBox)
            If cmbTest.SelectedItem.ToString.StartsWith("<") = False Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    ' Unlike postal codes, an empty cell is reported here, so every row in range
                    ' needs an entry date once this column is mapped. A cell holding a date
                    ' returns a DateTime whose ToString uses the current culture, which IsDate
                    ' accepts.
                    If IsDate(strTestValue) = False Or strTestValue = "" Then
                        Dim rep As New MSExcel.FehlerReport
                        rep.Fehlerbeschreibung = "Das angegebene Datum '" & strTestValue & "' ist ungueltig."
                        rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                        lReport.Add(rep)
                    End If
                Next
            End If

            'Prüfung Austrittsdatum ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportAustrittsdatum", False).First, System.Windows.Forms.ComboBox)
            If cmbTest.SelectedItem.ToString.StartsWith("<") = False Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    ' Same rule as for the entry date: an empty exit date is reported as well, so
                    ' each row in range needs a value while this column is mapped.
                    If IsDate(strTestValue) = False Or strTestValue = "" Then
                        Dim rep As New MSExcel.FehlerReport
                        rep.Fehlerbeschreibung = "Das angegebene Datum '" & strTestValue & "' ist ungueltig."
                        rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                        lReport.Add(rep)
                    End If
                Next
            End If

            'Prüfung BLZ ----------------------------------------------------------------------------------------------------------
            If bKtoIsIBAN = False Then
                ' Bank codes are only checked for plain account numbers; with IBANs this combo box
                ' is not even looked up.
                cmbTest = CType(ctlList.Find("cmbXLSImportBLZ", False).First, System.Windows.Forms.ComboBox)
                If cmbTest.SelectedItem.ToString.StartsWith("<") = False Then
                    For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                        Try
                            strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                        Catch ex As Exception
                            strTestValue = ""
                        End Try
                        ' As with postal codes, empty is allowed, and non-numeric text and more
                        ' than 8 characters are separate entries, so one cell can get both.
                        If strTestValue <> "" Then
                            If IsNumeric(strTestValue) = False Then
                                Dim rep As New MSExcel.FehlerReport
                                rep.Fehlerbeschreibung = "Die angegebene Bankleitzahl '" & strTestValue & "' ist nicht numerisch."
                                rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                                lReport.Add(rep)
                            End If
                            If strTestValue.Length > 8 Then
                                Dim rep As New MSExcel.FehlerReport
                                rep.Fehlerbeschreibung = "Die angegebene Bankleitzahl '" & strTestValue & "' ist zu lang (maximal 8 Ziffern)."
                                rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                                lReport.Add(rep)
                            End If
                        End If
                    Next
                End If
            End If

            'Prüfung Konto ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportKonto", False).First, System.Windows.Forms.ComboBox)
            If cmbTest.SelectedItem.ToString.StartsWith("<") = False Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    If strTestValue <> "" Then
                        ' The flag picks one rule set per filled cell: Banking.CheckIBAN decides
                        ' validity for IBANs, while plain numbers must be numeric and at most 10
                        ' characters long.
                        If bKtoIsIBAN = True Then
                            If Banking.CheckIBAN(strTestValue) = False Then
                                Dim rep As New MSExcel.FehlerReport
                                rep.Fehlerbeschreibung = "Die angegebene IBAN-Nummer '" & strTestValue & "' ist ungültig."
                                rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                                lReport.Add(rep)
                            End If
                        Else
                            ' IsNumeric also accepts a sign, so "-123" is not reported by this
                            ' test.
                            If IsNumeric(strTestValue) = False Then
                                Dim rep As New MSExcel.FehlerReport
                                rep.Fehlerbeschreibung = "Die angegebene Kontonummer '" & strTestValue & "' ist nicht numerisch."
                                rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                                lReport.Add(rep)
                            End If
                            ' Counted in characters, so "12345678901" has 11 and is reported; a
                            ' numeric cell arrives as the number's text, so leading zeros shown by
                            ' formatting are not counted.
                            If strTestValue.Length > 10 Then
                                Dim rep As New MSExcel.FehlerReport
                                rep.Fehlerbeschreibung = "Die angegebene Kontonummer '" & strTestValue & "' ist zu lang (maximal 10 Ziffern)."
                                rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                                lReport.Add(rep)
                            End If
                        End If
                    End If
                Next
            End If

            'Prüfung Verband ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportVerband", False).First, System.Windows.Forms.ComboBox)
            ' Same value-list rule as for Sparte, and this combo box's items are the accepted
            ' associations.
            If cmbTest.SelectedItem.ToString.StartsWith("Tabellenspalte") = True Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    If cmbTest.FindStringExact(strTestValue) = -1 Or strTestValue.StartsWith("Tabellenspalte") Then
                        Dim rep As New MSExcel.FehlerReport
                        rep.Fehlerbeschreibung = "Der angegebene Verband '" & strTestValue & "' existiert nicht in NOAHs Verbaendeliste. Bitte Schreibweise und Existenz des Verbandes pruefen."
                        rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                        lReport.Add(rep)
                    End If
                Next
            End If

            'Prüfung Aktiv ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportAktiv", False).First, System.Windows.Forms.ComboBox)
            If cmbTest.SelectedItem.ToString.StartsWith("Tabellenspalte") = True Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    ' Exact, case-sensitive comparison: a numeric cell 1 reads back as "1" and
                    ' passes, while "ja", an empty cell or an Excel TRUE, which reads as "True",
                    ' are reported.
                    If strTestValue <> "1" And strTestValue <> "0" And strTestValue <> "Ja" And strTestValue <> "Nein" Then
                        Dim rep As New MSExcel.FehlerReport
                        rep.Fehlerbeschreibung = "Der angegebene Aktivitätsstatus '" & strTestValue & "' wird nicht unterstuetzt. Bitte Ja/Nein oder 1/0 verwenden."
                        rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                        lReport.Add(rep)
                    End If
                Next
            End If

            'Prüfung Alte Nr. ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportAlteNr", False).First, System.Windows.Forms.ComboBox)
            If cmbTest.SelectedItem.ToString.StartsWith("<") = False Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    ' Only the length is limited, so empty cells and any characters pass.
                    If strTestValue.Length > 10 Then 'hier Maximallänge unbekannt
                        Dim rep As New MSExcel.FehlerReport
                        rep.Fehlerbeschreibung = "Die angegebene Nummer '" & strTestValue & "' ist zu lang (maximal 10 Zeichen)."
                        rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                        lReport.Add(rep)
                    End If
                Next
            End If

            'Prüfung Beitrag ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportBeitrag", False).First, System.Windows.Forms.ComboBox)
            ' Amount fields use the "Tabellenspalte" switch like the value-list fields but test
            ' each cell as a number instead of against list items.
            If cmbTest.SelectedItem.ToString.StartsWith("Tabellenspalte") = True Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    ' The euro sign is removed and the rest trimmed before IsNumeric, so "12,50 €"
                    ' is tested as "12,50", which counts as numeric when the current culture uses
                    ' a decimal comma. An empty cell becomes "" and is reported.
                    If IsNumeric(strTestValue.Replace("€", "").Trim) = False Then
                        Dim rep As New MSExcel.FehlerReport
                        rep.Fehlerbeschreibung = "Der angegebene Beitrag '" & strTestValue & "' ist ungueltig."
                        rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                        lReport.Add(rep)
                    End If
                Next
            End If

            'Prüfung Zusatzbeitrag ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportZusatzbeitrag", False).First, System.Windows.Forms.ComboBox)
            If cmbTest.SelectedItem.ToString.StartsWith("Tabellenspalte") = True Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    ' Same amount rule as for Beitrag, and an empty additional-fee cell is
                    ' reported too.
                    If IsNumeric(strTestValue.Replace("€", "").Trim) = False Then
                        Dim rep As New MSExcel.FehlerReport
                        rep.Fehlerbeschreibung = "Der angegebene Zusatzbeitrag '" & strTestValue & "' ist ungueltig."
                        rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                        lReport.Add(rep)
                    End If
                Next
            End If

            'Prüfung Ansprechpartner-Anrede ----------------------------------------------------------------------------------------------------------
            cmbTest = CType(ctlList.Find("cmbXLSImportAnsprechpartnerAnrede", False).First, System.Windows.Forms.ComboBox)
            If cmbTest.SelectedItem.ToString.StartsWith("Tabellenspalte") = True Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    ' Case-sensitive list of allowed salutations; unlike most value checks here,
                    ' an empty cell is accepted, and so is the literal text "<keine>".
                    If strTestValue <> "<keine>" And strTestValue <> "Herr" And strTestValue <> "Frau" And strTestValue <> "Firma" And strTestValue <> "Familie" And strTestValue <> "Eheleute" And strTestValue <> "" Then
                        Dim rep As New MSExcel.FehlerReport
                        rep.Fehlerbeschreibung = "Die angegebene Anrede '" & strTestValue & "' wird nicht unterstuetzt. Bitte <keine>/Herr/Frau/Firma/Familie/Eheleute oder ein leeres Feld verwenden."
                        rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                        lReport.Add(rep)
                    End If
                Next
            End If

            'Prüfung Zusatzspalte 1 ----------------------------------------------------------------------------------------------------------
            Dim lblTest As System.Windows.Forms.Label = CType(ctlList.Find("lblXLSImportZusatzspalte1", False).First, System.Windows.Forms.Label)
            cmbTest = CType(ctlList.Find("cmbXLSImportZusatzspalte1", False).First, System.Windows.Forms.ComboBox)
            If cmbTest.SelectedItem.ToString.StartsWith("Tabellenspalte") = True Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    If lblTest.Tag = "Integer" Then
                        ' OrElse stops before CDbl when the text is not numeric, because CDbl
                        ' would throw on such text. "7" passes, while "3,5" under a decimal-comma
                        ' culture gives 3.5 against Fix 3 and is reported; an empty cell is
                        ' reported as well.
                        If IsNumeric(strTestValue) = False OrElse CDbl(strTestValue) <> Fix(CDbl(strTestValue)) Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Der angegebene Wert '" & strTestValue & "' ist für die Spalte '" & lblTest.Text & "' ungueltig. In dieser Spalte duerfen nur ganze Zahlen verwendet werden."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        End If
                    ElseIf lblTest.Tag = "Double" Then
                        ' Same amount rule as for Beitrag, with the euro sign removed first.
                        If IsNumeric(strTestValue.Replace("€", "").Trim) = False Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Der angegebene Wert '" & strTestValue & "' ist für die Spalte '" & lblTest.Text & "' ungueltig. In dieser Spalte duerfen nur Betraege verwendet werden."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        End If
                    ElseIf lblTest.Tag = "Boolean" Then
                        ' Same accepted set as the Aktiv column, "1", "0", "Ja" and "Nein",
                        ' compared case-sensitively.
                        If strTestValue <> "1" And strTestValue <> "0" And strTestValue <> "Ja" And strTestValue <> "Nein" Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Der angegebene Wert '" & strTestValue & "' ist für die Spalte '" & lblTest.Text & "' ungueltig. Bitte nur Ja/Nein oder 1/0 verwenden."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        End If
                    End If
                Next
            End If

            'Prüfung Zusatzspalte 2 ----------------------------------------------------------------------------------------------------------
            lblTest = CType(ctlList.Find("lblXLSImportZusatzspalte2", False).First, System.Windows.Forms.Label)
            cmbTest = CType(ctlList.Find("cmbXLSImportZusatzspalte2", False).First, System.Windows.Forms.ComboBox)
            If cmbTest.SelectedItem.ToString.StartsWith("Tabellenspalte") = True Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    ' Same three type rules as for column 1, read from this column's label.
                    If lblTest.Tag = "Integer" Then
                        If IsNumeric(strTestValue) = False OrElse CDbl(strTestValue) <> Fix(CDbl(strTestValue)) Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Der angegebene Wert '" & strTestValue & "' ist für die Spalte '" & lblTest.Text & "' ungueltig. In dieser Spalte duerfen nur ganze Zahlen verwendet werden."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        End If
                    ElseIf lblTest.Tag = "Double" Then
                        If IsNumeric(strTestValue.Replace("€", "").Trim) = False Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Der angegebene Wert '" & strTestValue & "' ist für die Spalte '" & lblTest.Text & "' ungueltig. In dieser Spalte duerfen nur Betraege verwendet werden."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        End If
                    ElseIf lblTest.Tag = "Boolean" Then
                        If strTestValue <> "1" And strTestValue <> "0" And strTestValue <> "Ja" And strTestValue <> "Nein" Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Der angegebene Wert '" & strTestValue & "' ist für die Spalte '" & lblTest.Text & "' ungueltig. Bitte nur Ja/Nein oder 1/0 verwenden."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        End If
                    End If
                Next
            End If

            'Prüfung Zusatzspalte 3 ----------------------------------------------------------------------------------------------------------
            lblTest = CType(ctlList.Find("lblXLSImportZusatzspalte3", False).First, System.Windows.Forms.Label)
            cmbTest = CType(ctlList.Find("cmbXLSImportZusatzspalte3", False).First, System.Windows.Forms.ComboBox)
            If cmbTest.SelectedItem.ToString.StartsWith("Tabellenspalte") = True Then
                For i = intOffset To xlsWsheet.UsedRange.Rows.Count
                    Try
                        strTestValue = xlsWsheet.Range(cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString
                    Catch ex As Exception
                        strTestValue = ""
                    End Try
                    ' Same type dispatch as in the other extra columns, and messages name the
                    ' column by lblTest.Text.
                    If lblTest.Tag = "Integer" Then
                        If IsNumeric(strTestValue) = False OrElse CDbl(strTestValue) <> Fix(CDbl(strTestValue)) Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Der angegebene Wert '" & strTestValue & "' ist für die Spalte '" & lblTest.Text & "' ungueltig. In dieser Spalte duerfen nur ganze Zahlen verwendet werden."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        End If
                    ElseIf lblTest.Tag = "Double" Then
                        If IsNumeric(strTestValue.Replace("€", "").Trim) = False Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Der angegebene Wert '" & strTestValue & "' ist für die Spalte '" & lblTest.Text & "' ungueltig. In dieser Spalte duerfen nur Betraege verwendet werden."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        End If
                    ElseIf lblTest.Tag = "Boolean" Then
                        If strTestValue <> "1" And strTestValue <> "0" And strTestValue <> "Ja" And strTestValue <> "Nein" Then
                            Dim rep As New MSExcel.FehlerReport
                            rep.Fehlerbeschreibung = "Der angegebene Wert '" & strTestValue & "' ist für die Spalte '" & lblTest.Text & "' ungueltig. Bitte nur Ja/Nein oder 1/0 verwenden."
                            rep.Zelle = cmbTest.SelectedItem.ToString.Split(" ").Last & CStr(i)
                            lReport.Add(rep)
                        End If
                    End If
                Next
            End If

            ' The workbook is closed here when every check above completes; Excel is quit in any
            ' case, also after an exception.
            xlsWBook.Close()
        Finally
            ' Workbooks.Close also covers a check that threw before xlsWBook.Close ran, so the
            ' opened workbook is not left open in this instance before Quit.
            xlsApp.Workbooks.Close()
            xlsApp.Quit()

            ' Second call, after Quit, matching the call at the start of the method.
            AlleExcelProzesseKillen()
        End Try

        ' Reached only when no exception escaped, so callers get either the complete list or an
        ' exception and never a partial list.
        Return lReport
    End Function

End Class
