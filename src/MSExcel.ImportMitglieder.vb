' Imports member rows from the first worksheet of an Excel workbook into the verbandsmitglieder
' table over the given MySQL connection. The caller's control collection supplies the field
' mapping. For each field, a combo box named cmbXLSImport… holds either "Tabellenspalte X", which
' means read column X of the current row, or a fixed value that is used for every row.
' txtLineOffset gives the first row to read. Before the row loop, the ids and names of all
' federations and Sparten are loaded once into lists, so that text from the sheet or a combo box
' can be turned into an id. Each row builds its own parameterized INSERT and runs it only after
' every field is set; the numbers of rows that threw are collected and passed to
' NichtImportierteZeilenMelden after Excel has been closed.
Imports Microsoft.Office.Interop
Imports MySql.Data.MySqlClient

Partial Public Class MSExcel
    ''' <summary>
    ''' Runs synchronously on the caller's thread and returns only after the whole sheet has been
    ''' processed and Excel has been quit. con must already be open, because both lookup queries and
    ''' every INSERT run on it and it is never opened here. ctlList must hold every control named
    ''' below, because each one is fetched with Find(...).First.
    ''' </summary>
    Public Shared Sub TabelleStarteImportierenMitglieder(ByVal strPfad As String, ByRef ctlList As Control.ControlCollection, ByRef con As MySqlConnection)

        AlleExcelProzesseKillen()

        ' One command variable is reused: first for both lookup queries, then replaced by a fresh
        ' INSERT command for each row, so no parameters carry over from one row to the next.
        Dim cmd As MySqlCommand
        ' Reassigned to each field's mapping combo box in turn; the text of its SelectedItem
        ' decides whether a cell is read or a fixed value is used.
        Dim cboImport As ComboBox

        Dim fehler As Integer = 0
        ' Holds the first sheet row to import, read from txtLineOffset; it is a row number, not a
        ' count of rows.
        Dim lines As Integer
        ' Sheet row numbers of the rows whose processing threw. They are in ascending order
        ' because the loop runs upward.
        Dim liVerworfen As New List(Of Integer)

        ' CreateObject starts an Excel instance through COM late binding. The workbook opens in
        ' that instance, and only its first worksheet is read, since Worksheets is 1-based.
        Dim appExcel As Excel.Application = CreateObject("Excel.Application")
        Dim wbExcel As Excel.Workbook
        ' Workbook öffnen
        wbExcel = appExcel.Workbooks.Open(strPfad)
        'aktuelles Tabellenblatt
        Dim sheet As Excel.Worksheet = wbExcel.Worksheets(1)
        'Anzahl der Freistellungen
        lines = CInt(ctlList.Find("txtLineOffset", False).First.Text)


        ' Id and name pairs, filled once from the database and then searched in memory for every
        ' row, so processing a row needs no extra lookup queries.
        Dim SparteList As New List(Of IDZuordnungen)
        Dim VerbandList As New List(Of IDZuordnungen)

        cmd = New MySqlCommand("SELECT id, name FROM verbaende", con)
        ' The reader must be closed before the next ExecuteReader, because a MySqlConnection
        ' allows only one open data reader at a time.
        Dim readerVerband As MySqlDataReader = cmd.ExecuteReader
        While readerVerband.Read
            Dim idVerband As New IDZuordnungen
            idVerband.ID = readerVerband("id")
            idVerband.Bezeichnung = readerVerband("name")
            VerbandList.Add(idVerband)
        End While
        readerVerband.Close()

        ' Changing CommandText reuses the same command for the second lookup; the command has no
        ' parameters, so nothing has to be cleared.
        cmd.CommandText = "SELECT id, bezeichnung FROM sparten"
        Dim readerSparte As MySqlDataReader = cmd.ExecuteReader
        While readerSparte.Read
            Dim idSparte As New IDZuordnungen
            idSparte.ID = readerSparte("id")
            idSparte.Bezeichnung = readerSparte("bezeichnung")
            SparteList.Add(idSparte)
        End While
        readerSparte.Close()


        ' Rows run from the configured start row up to UsedRange.Rows.Count. For example, a start
        ' row of 2 and a used range of 150 rows processes rows 2 to 150, unless the blank-name
        ' rule ends the loop earlier.
        For i = lines To sheet.UsedRange.Rows.Count
            ' DoEvents processes pending window messages, so the form keeps repainting and
            ' responding during a long import on the UI thread.
            Application.DoEvents()
            ' Any exception inside a row drops the whole row, for example a school type or
            ' federation with no match; the dropped rows are named in a system message after the
            ' import. This works because the INSERT runs only at the end of the block.
            Try
                ' The placeholder numbers do not follow the column order; each value reaches its
                ' column only through its name in VALUES. For example, ?val18 goes to verband_id,
                ' ?val21 to aktiv, ?val19 to beitrag and ?val33 to ansprechpartner_anrede.
                ' last_sync is set by the server's NOW(), not by a parameter.
                cmd = New MySqlCommand("INSERT INTO `verbandsmitglieder` (`id`, `name`, `eintrittsdatum`, `bundesland`, `schulform`, `strasse`, `plz`, `ort`, `telefon`, `fax`, `email`, `ansprechpartner_name`, `bank_institut`, `bank_blz`, `bank_konto`, `bank_inhaber`, `old_id`, `last_sync`, `verband_id`, `aktiv`, `austrittsdatum`, `beitrag`, `zusatzbeitrag`, `ansprechpartner_vorname`, `ansprechpartner_anrede`, `kommentar`, `zusatzspalte1`, `zusatzspalte2`, `zusatzspalte3`) VALUES (?val01, ?val02, ?val03, ?val04, ?val05, ?val06, ?val07, ?val08, ?val09, ?val10, ?val11, ?val12, ?val13, ?val14, ?val15, ?val16, ?val17, NOW(), ?val18, ?val21, ?val20, ?val19, ?val31, ?val32, ?val33, ?val51, ?val52, ?val53, ?val54);", con)
                ' id is always sent as 0.
                cmd.Parameters.AddWithValue("?val01", 0)

                'Name
                cboImport = CType(ctlList.Find("cmbXLSImportName", False).First, ComboBox)
                ' The column letter is the last space-separated word of the combo text, with the
                ' row number appended: "Tabellenspalte B" with i = 7 reads cell B7. The name has
                ' no fixed-value branch and is always read from the sheet.
                Dim name As String = TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value)
                ' A blank name skips the row without raising an exception, so such rows are never
                ' added to liVerworfen and are not reported.
                If name.Length = 0 Then
                    fehler = fehler + 1
                    ' fehler counts blank names in a sequence; a filled name resets it. The 21st
                    ' blank name in a row ends the import.
                    If fehler > 20 Then Exit For
                    Continue For
                Else
                    fehler = 0
                    cmd.Parameters.AddWithValue("?val02", name)
                End If

                'Sparte
                cboImport = CType(ctlList.Find("cmbXLSImportSparte", False).First, ComboBox)
                ' A column choice compares the cell text with the Sparte names for equality,
                ' ignoring case. A fixed choice compares the combo text the same way, so a fixed
                ' value with no match makes First throw on every row.
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Dim intSparte As Integer = (From t In SparteList
                                            Where LCase(t.Bezeichnung) = LCase(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value)
                                            ).Select(Function(c) c.ID).First
                    cmd.Parameters.AddWithValue("?val05", intSparte)
                Else
                    Dim intSparte As Integer = (From t In SparteList
                                            Where LCase(t.Bezeichnung) = LCase(cboImport.SelectedItem.ToString)
                                            ).Select(Function(c) c.ID).First
                    cmd.Parameters.AddWithValue("?val05", intSparte)
                End If

                'Bundesland
                cboImport = CType(ctlList.Find("cmbXLSImportBundesland", False).First, ComboBox)
                ' Both a column value and a fixed choice are passed through
                ' LSFspezifisch.BundeslandZuBuchstabe; "<nicht importieren>" stores the literal
                ' "X" without calling it.
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    cmd.Parameters.AddWithValue("?val04", LSFspezifisch.BundeslandZuBuchstabe(TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value)))
                ElseIf cboImport.SelectedItem.ToString.Equals("<nicht importieren>") Then
                    cmd.Parameters.AddWithValue("?val04", "X")
                Else
                    cmd.Parameters.AddWithValue("?val04", LSFspezifisch.BundeslandZuBuchstabe(cboImport.SelectedItem.ToString))
                End If

                'Straße
                cboImport = CType(ctlList.Find("cmbXLSImportStraße", False).First, ComboBox)
                ' The optional text fields follow this pattern: a column choice reads the cell
                ' through TryCatchEmptyString inside its own Try, so a failure stores "" instead
                ' of dropping the row, and any fixed choice also stores "".
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val06", TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val06", "")
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val06", "")
                End If

                'PLZ
                cboImport = CType(ctlList.Find("cmbXLSImportPLZ", False).First, ComboBox)
                ' PLZ is stored as the number Val returns. Val reads the leading digits and
                ' ignores the rest, so "10115 Berlin" gives 10115 and a cell with no leading
                ' digits gives 0.
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val07", Val(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val07", 0)
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val07", 0)
                End If

                'Ort
                cboImport = CType(ctlList.Find("cmbXLSImportOrt", False).First, ComboBox)
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val08", TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val08", "")
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val08", "")
                End If

                'Telefonnummer
                cboImport = CType(ctlList.Find("cmbXLSImportTelefon", False).First, ComboBox)
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val09", TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val09", "")
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val09", "")
                End If

                'Telefaxnummer
                cboImport = CType(ctlList.Find("cmbXLSImportTelefax", False).First, ComboBox)
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val10", TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val10", "")
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val10", "")
                End If

                'Emailadresse
                cboImport = CType(ctlList.Find("cmbXLSImportEmail", False).First, ComboBox)
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val11", TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val11", "")
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val11", "")
                End If

                'Ansprechpartner
                cboImport = CType(ctlList.Find("cmbXLSImportAnsprechpartner", False).First, ComboBox)
                ' This value goes to ansprechpartner_name through ?val12; the first name below
                ' goes to ansprechpartner_vorname through ?val32.
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val12", TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val12", "")
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val12", "")
                End If

                'Vorname Ansprechpartner
                cboImport = CType(ctlList.Find("cmbXLSImportAnsprechpartnerVorname", False).First, ComboBox)
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val32", TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val32", "")
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val32", "")
                End If

                'Anrede Ansprechpartner
                cboImport = CType(ctlList.Find("cmbXLSImportAnsprechpartnerAnrede", False).First, ComboBox)
                ' For a column choice, exact texts map to codes: Herr 1, Frau 2, Firma 3, Familie
                ' 4, Eheleute 5. Any other text, including an empty cell or a failed read, gives
                ' 0.
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Dim Anrede As String
                    Try
                        Anrede = TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value)
                    Catch ex As Exception
                        Anrede = ""
                    End Try
                    Select Case Anrede
                        Case "Herr"
                            cmd.Parameters.AddWithValue("?val33", 1)
                        Case "Frau"
                            cmd.Parameters.AddWithValue("?val33", 2)
                        Case "Firma"
                            cmd.Parameters.AddWithValue("?val33", 3)
                        Case "Familie"
                            cmd.Parameters.AddWithValue("?val33", 4)
                        Case "Eheleute"
                            cmd.Parameters.AddWithValue("?val33", 5)
                        Case Else
                            cmd.Parameters.AddWithValue("?val33", 0)
                    End Select
                ElseIf cboImport.SelectedItem.ToString.Equals("<nicht importieren>") Then
                    cmd.Parameters.AddWithValue("?val33", 0)
                Else
                    ' A fixed choice stores the combo box's SelectedIndex, so the order of its
                    ' items decides the code: the item at index 2 is stored as 2. "<nicht
                    ' importieren>" is tested before this and gives 0.
                    cmd.Parameters.AddWithValue("?val33", cboImport.SelectedIndex)
                End If

                'Eintrittsdatum
                cboImport = CType(ctlList.Find("cmbXLSImportEintrittsdatum", False).First, ComboBox)
                ' A date from a column goes through CDate and is sent as "yyyy-MM-dd" text; if the
                ' cell can't be converted, "" is sent instead. A fixed "<heute>" sends the current
                ' DateTime, and any other fixed choice sends the date literal below.
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val03", Format(CDate(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value), "yyyy-MM-dd"))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val03", "")
                    End Try
                Else
                    If cboImport.SelectedItem.ToString.Equals("<heute>") Then
                        cmd.Parameters.AddWithValue("?val03", Now)
                    Else
                        cmd.Parameters.AddWithValue("?val03", "1970-01-01")
                    End If
                End If

                'Austrittsdatum
                cboImport = CType(ctlList.Find("cmbXLSImportAustrittsdatum", False).First, ComboBox)
                ' Handled like Eintrittsdatum, except that a fixed choice other than "<heute>"
                ' falls back to a different date literal.
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val20", Format(CDate(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value), "yyyy-MM-dd"))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val20", "")
                    End Try
                Else
                    If cboImport.SelectedItem.ToString.Equals("<heute>") Then
                        cmd.Parameters.AddWithValue("?val20", Now)
                    Else
                        cmd.Parameters.AddWithValue("?val20", "4000-01-01")
                    End If
                End If

                'Bank
                cboImport = CType(ctlList.Find("cmbXLSImportBank", False).First, ComboBox)
                ' Goes to bank_institut through ?val13.
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val13", TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val13", "")
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val13", "")
                End If

                'IBAN vorhanden?
                If CType(ctlList.Find("chkXLSImportMitgliederIBAN", True).First, CheckBox).Checked Then
                    'IBAN; nur falls in 3-stufiger Bankverbindung ausgewählt
                    'BLZ und Konto ist damit unrelevant
                    cboImport = CType(ctlList.Find("cmbXLSImportKonto", False).First, ComboBox)
                    ' With the IBAN box checked, the Konto column is read as an IBAN and the BLZ
                    ' combo is never consulted. Banking.IBANtoKtoBLZ gets the text along with
                    ' strKto and strBLZ, and whatever those two hold afterwards is stored as text.
                    ' The checkbox is found with Find(..., True), which also searches nested child
                    ' controls, unlike every other lookup here.
                    Dim IBAN As String
                    If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            IBAN = CStr(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value)
                        Catch ex As Exception
                            IBAN = ""
                        End Try
                    Else
                        IBAN = ""
                    End If
                    Dim strKto As String = ""
                    Dim strBLZ As String = ""
                    Banking.IBANtoKtoBLZ(IBAN, strKto, strBLZ)
                    cmd.Parameters.AddWithValue("?val14", strBLZ)
                    cmd.Parameters.AddWithValue("?val15", strKto)
                Else
                    'Konto
                    cboImport = CType(ctlList.Find("cmbXLSImportKonto", False).First, ComboBox)
                    ' Without IBAN, Konto and BLZ are read with Val and stored as numbers. A fixed
                    ' choice or a failed read stores 0.
                    If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val15", Val(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            cmd.Parameters.AddWithValue("?val15", 0)
                        End Try
                    Else
                        cmd.Parameters.AddWithValue("?val15", 0)
                    End If
                    'BLZ
                    cboImport = CType(ctlList.Find("cmbXLSImportBLZ", False).First, ComboBox)
                    If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val14", Val(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            cmd.Parameters.AddWithValue("?val14", 0)
                        End Try
                    Else
                        cmd.Parameters.AddWithValue("?val14", 0)
                    End If
                End If

                'Kontoinhaber
                cboImport = CType(ctlList.Find("cmbXLSImportKontoinhaber", False).First, ComboBox)
                ' Goes to bank_inhaber through ?val16.
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val16", TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val16", "")
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val16", "")
                End If

                'Verband
                cboImport = CType(ctlList.Find("cmbXLSImportVerband", False).First, ComboBox)
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    ' The match is a case-insensitive substring test with Like, and the first
                    ' federation in read order wins: a cell "nord" picks the first name containing
                    ' "nord". A blank cell matches no federation.
                    ' Characters such as *, ?, # or [ in the cell act as Like wildcards. No match
                    ' makes First throw, and the row is skipped.
                    Dim intVerband As Integer = (From t In VerbandList
                                            Where LCase(t.Bezeichnung) Like _
                                            "*" & LCase(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value) & "*" _
                                            AndAlso CStr(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value) <> ""
                                            ).Select(Function(c) c.ID).First
                    cmd.Parameters.AddWithValue("?val18", intVerband)
                Else
                    ' A fixed federation choice uses the same case-insensitive substring Like test
                    ' against the combo text, so one federation id is used for every row. If
                    ' nothing matches, First throws on every row and each row is dropped.
                    Dim intVerband As Integer = (From t In VerbandList
                                            Where LCase(t.Bezeichnung) Like _
                                            "*" & LCase(cboImport.SelectedItem.ToString) & "*"
                                            ).Select(Function(c) c.ID).First
                    cmd.Parameters.AddWithValue("?val18", intVerband)
                End If

                'Aktiv
                cboImport = CType(ctlList.Find("cmbXLSImportAktiv", False).First, ComboBox)
                ' For a column choice, only the exact cell text "1" or "Ja" stores 1; "Nein", a
                ' blank cell and any other text store 0. A fixed choice stores 1 only for "Ja".
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Select Case TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value)
                        Case "1", "Ja"
                            cmd.Parameters.AddWithValue("?val21", 1)
                        Case Else
                            cmd.Parameters.AddWithValue("?val21", 0)
                    End Select
                Else
                    If cboImport.SelectedItem.ToString.Equals("Ja") Then
                        cmd.Parameters.AddWithValue("?val21", 1)
                    Else
                        cmd.Parameters.AddWithValue("?val21", 0)
                    End If
                End If

                'Alte Nr
                cboImport = CType(ctlList.Find("cmbXLSImportAlteNr", False).First, ComboBox)
                ' Goes to old_id as a Val number, so "123a" stores 123, and a fixed choice or a
                ' failed read stores 0.
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val17", Val(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val17", 0)
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val17", 0)
                End If

                'Beitrag
                cboImport = CType(ctlList.Find("cmbXLSImportBeitrag", False).First, ComboBox)
                ' For a column choice, "€" is removed from the cell's text, the text is trimmed
                ' and CDbl converts it using the current culture. An empty cell, whose Value is
                ' Nothing, fails at ToString and stores 0, as does text CDbl can't parse. A fixed
                ' choice is sent as text with "€" removed and "," turned into ".": "12,50 €"
                ' becomes "12.50".
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val19", CDbl(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString.Replace("€", "").Trim))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val19", 0)
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val19", cboImport.SelectedItem.ToString.Replace("€", "").Replace(",", ".").Trim)
                End If

                'Zusatzbeitrag
                cboImport = CType(ctlList.Find("cmbXLSImportZusatzbeitrag", False).First, ComboBox)
                ' Parsed exactly like Beitrag and stored in zusatzbeitrag through ?val31.
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val31", CDbl(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString.Replace("€", "").Trim))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val31", 0)
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val31", cboImport.SelectedItem.ToString.Replace("€", "").Replace(",", ".").Trim)
                End If

                'Kommentar
                cboImport = CType(ctlList.Find("cmbXLSImportKommentar", False).First, ComboBox)
                ' Goes to kommentar through ?val51; a fixed choice stores "".
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val51", TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val51", "")
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val51", "")
                End If

                'Zusatzspalte1
                Dim lblZusatzspalte As Control = ctlList.Find("lblXLSImportZusatzspalte1", False).First
                ' The label's Tag decides how the value is typed. "Integer" or "Double" is parsed
                ' like Beitrag. "Boolean" uses Val on the cell, or 1 for a fixed "Ja". Any other
                ' Tag treats the value as text.
                cboImport = CType(ctlList.Find("cmbXLSImportZusatzspalte1", False).First, ComboBox)
                If lblZusatzspalte.Tag = "Integer" Or lblZusatzspalte.Tag = "Double" Then
                    'Integer oder Double
                    If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val52", CDbl(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString.Replace("€", "").Trim))
                        Catch ex As Exception
                            cmd.Parameters.AddWithValue("?val52", 0)
                        End Try
                    Else
                        cmd.Parameters.AddWithValue("?val52", cboImport.SelectedItem.ToString.Replace("€", "").Replace(",", ".").Trim)
                    End If
                ElseIf lblZusatzspalte.Tag = "Boolean" Then
                    'Boolean
                    If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            ' Val gives the leading number, so a cell "1" stores 1 while "Ja" or
                            ' "Nein" stores 0; only the fixed-choice branch recognises "Ja".
                            cmd.Parameters.AddWithValue("?val52", Val(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            cmd.Parameters.AddWithValue("?val52", 0)
                        End Try
                    Else
                        If cboImport.SelectedItem.ToString.Equals("Ja") Then
                            cmd.Parameters.AddWithValue("?val52", 1)
                        Else
                            cmd.Parameters.AddWithValue("?val52", 0)
                        End If
                    End If
                Else
                    'String (Vorgabewert)
                    If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val52", TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            cmd.Parameters.AddWithValue("?val52", "")
                        End Try
                    Else
                        ' In the text case, a fixed choice stores "", not the combo text.
                        cmd.Parameters.AddWithValue("?val52", "")
                    End If
                End If

                'Zusatzspalte2
                lblZusatzspalte = ctlList.Find("lblXLSImportZusatzspalte2", False).First
                ' Follows the same Tag rules as Zusatzspalte1, writing to zusatzspalte2 through
                ' ?val53.
                cboImport = CType(ctlList.Find("cmbXLSImportZusatzspalte2", False).First, ComboBox)
                If lblZusatzspalte.Tag = "Integer" Or lblZusatzspalte.Tag = "Double" Then
                    'Integer oder Double
                    If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val53", CDbl(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString.Replace("€", "").Trim))
                        Catch ex As Exception
                            cmd.Parameters.AddWithValue("?val53", 0)
                        End Try
                    Else
                        cmd.Parameters.AddWithValue("?val53", cboImport.SelectedItem.ToString.Replace("€", "").Replace(",", ".").Trim)
                    End If
                ElseIf lblZusatzspalte.Tag = "Boolean" Then
                    'Boolean
                    If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val53", Val(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            cmd.Parameters.AddWithValue("?val53", 0)
                        End Try
                    Else
                        If cboImport.SelectedItem.ToString.Equals("Ja") Then
                            cmd.Parameters.AddWithValue("?val53", 1)
                        Else
                            cmd.Parameters.AddWithValue("?val53", 0)
                        End If
                    End If
                Else
                    'String (Vorgabewert)
                    If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val53", TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            cmd.Parameters.AddWithValue("?val53", "")
                        End Try
                    Else
                        cmd.Parameters.AddWithValue("?val53", "")
                    End If
                End If

                'Zusatzspalte3
                lblZusatzspalte = ctlList.Find("lblXLSImportZusatzspalte3", False).First
                ' Follows the same Tag rules as Zusatzspalte1, writing to zusatzspalte3 through
                ' ?val54.
                cboImport = CType(ctlList.Find("cmbXLSImportZusatzspalte3", False).First, ComboBox)
                If lblZusatzspalte.Tag = "Integer" Or lblZusatzspalte.Tag = "Double" Then
                    'Integer oder Double
                    If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val54", CDbl(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString.Replace("€", "").Trim))
                        Catch ex As Exception
                            cmd.Parameters.AddWithValue("?val54", 0)
                        End Try
                    Else
                        cmd.Parameters.AddWithValue("?val54", cboImport.SelectedItem.ToString.Replace("€", "").Replace(",", ".").Trim)
                    End If
                ElseIf lblZusatzspalte.Tag = "Boolean" Then
                    'Boolean
                    If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val54", Val(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            cmd.Parameters.AddWithValue("?val54", 0)
                        End Try
                    Else
                        If cboImport.SelectedItem.ToString.Equals("Ja") Then
                            cmd.Parameters.AddWithValue("?val54", 1)
                        Else
                            cmd.Parameters.AddWithValue("?val54", 0)
                        End If
                    End If
                Else
                    'String (Vorgabewert)
                    If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val54", TryCatchEmptyString(sheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            cmd.Parameters.AddWithValue("?val54", "")
                        End Try
                    Else
                        cmd.Parameters.AddWithValue("?val54", "")
                    End If
                End If

                ' An error raised by the INSERT itself, for example a rejection reported by the
                ' server, is caught like any field error and adds the row to liVerworfen.
                cmd.ExecuteNonQuery()

            Catch ex As Exception
                ' i is the sheet row number, so the collected numbers match the row numbers the
                ' user sees in Excel.
                liVerworfen.Add(i)
            End Try

        Next
        ' Errors while closing Excel are swallowed and give no message.
        Try
            ' The workbook is closed first, then the Workbooks collection, then the application
            ' quits, and AlleExcelProzesseKillen is called again as the last step.
            wbExcel.Close()
            appExcel.Workbooks.Close()
            appExcel.Quit()
            AlleExcelProzesseKillen()
        Catch ex As Exception

        End Try
        ' Gets every dropped row number. It also runs when the cleanup above failed, because that
        ' Try swallows the error.
        NichtImportierteZeilenMelden(liVerworfen)
    End Sub

End Class
