Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports MySql.Data.MySqlClient


Partial Public Class MSExcel

    ''' <summary>
    ''' Startet den Import der Versicherungen
    ''' </summary>
    ''' <param name="strPfad">Pfad zur XLS-Datei</param>
    ''' <param name="ctlList">Auflistung der Formular-Controls, um zu sehen, welche Datenfelder der Anwender im Formular ausgewählt hat</param>
    ''' <param name="con">Datenbank-Objekt</param>
    ''' <remarks></remarks>
    Public Shared Sub TabelleStarteImportierenVersicherungen(ByVal strPfad As String, ByRef ctlList As System.Windows.Forms.Control.ControlCollection, ByRef con As MySqlConnection)
        ' Reads sheet rows from the start row in txtLineOffset2 to the end of the used range. Each
        ' row becomes one versicherungsnehmer record, and rows that fail are skipped and named in
        ' a system message at the end.
        Dim tbl As Excel._Worksheet
        Dim cmb As ComboBox
        Dim liVerworfen As New List(Of Integer)
        AlleExcelProzesseKillen()


        'MS EXCEL ÖFFNEN
        Dim ms As Excel.Application = CreateObject("Excel.Application")
        ' Opening is outside any Try, so a missing or locked file raises to the caller while the
        ' Excel instance is already running.
        Dim wb As Excel.Workbook = ms.Workbooks.Open(strPfad)

        'Die passende Tabelle anwählen
        tbl = wb.Worksheets(1)
        'row mit der Starterzeile auslesen
        Dim i As Integer = CType(ctlList.Find("txtLineOffset2", False).First.Text, Integer)

        'Alte IDs aus Datenbank bereitstellen für spätere Funktionen
        Dim cmd As MySqlCommand
        ' Both lookup lists are read once before the loop and rows are matched in memory. Changes
        ' to these tables during the import are not seen.
        Dim verbandsmitglieder_ids As New List(Of IDZuordnungen)
        Dim versicherungen_ids As New List(Of IDZuordnungen)
        Dim c As MySqlDataReader

        'Array mit allen Versicherungen aus DB fühlen
        cmd = New MySqlCommand("SELECT id, name FROM versicherungen", con)
        ' The reader must be closed before the next command runs, because a MySqlConnection allows
        ' only one open reader at a time.
        c = cmd.ExecuteReader
        Do While c.Read
            Dim rec1 As New IDZuordnungen
            rec1.ID = c("id")
            rec1.Bezeichnung = c("name")
            versicherungen_ids.Add(rec1)
        Loop
        c.Close()
        'Array mit allen Verbandsmitgliedern aus DB füllen
        cmd = New MySqlCommand("SELECT id, old_id FROM verbandsmitglieder WHERE old_id != '0'", con)
        c = cmd.ExecuteReader
        Do While c.Read
            If Not TryCatchEmptyString(c("old_id")) = "0" Then
                Dim rec1 As New IDZuordnungen
                rec1.ID = c("id")
                rec1.Bezeichnung = c("old_id")
                verbandsmitglieder_ids.Add(rec1)
            End If
        Loop
        c.Close()

        'Durchlaufe alle Zeilen des Paramerters Tabelle
        For i = i To tbl.UsedRange.Rows.Count
            ' zeile always holds the same value as i; the member number lookups read their cell
            ' through it.
            Dim zeile As Integer = i
            ' DoEvents keeps the form repainting during a long import. It also lets clicks be
            ' handled while rows are still being written.
            System.Windows.Forms.Application.DoEvents()
            ' A new command is built for every row, so no parameters carry over from the previous
            ' row. Parameters bind by name, so the order of the AddWithValue calls does not
            ' matter. The names do not follow the column order: ?val21 feeds aktiv, ?val31
            ' zusatzbeitrag, ?val32 vn_vorname, ?val33 vn_anrede, and ?val51 to ?val54 go to
            ' kommentar and the three zusatzspalten. Any exception in this block drops only the
            ' current row, which is noted for the message at the end, and the loop continues.
            ' This includes a control name that Find cannot locate, because First then throws on
            ' every row.
            Try
                'Den Importvorgang starten (Datenbank-Add)
                cmd = New MySqlCommand("INSERT INTO `versicherungsnehmer` (`id`, `verwendungszweck`, `grundwert`, `abschlussdatum`, `mitglied_id`, `versicherungs_id`, `last_sync`, `aktiv`, `vn_name`, `vn_strasse`, `vn_plz`, `vn_ort`, `vn_telefon`, `bank_institut`, `bank_blz`, `bank_konto`, `bank_inhaber`, `verwaltungsgebuehr`, `sonderbeitrag_nutzen`, `sonderbeitrag_wert`, `vn_email`, `enddatum`, `zusatzbeitrag`, `vn_vorname`, `vn_anrede`, `kommentar`, `zusatzspalte1`, `zusatzspalte2`, `zusatzspalte3`) VALUES (?val01, ?val02, ?val03, ?val04, ?val05, ?val06, NOW(), ?val21, ?val07, ?val08, ?val09, ?val10, ?val11, ?val12, ?val13, ?val14, ?val15, ?val16, ?val17, ?val18, ?val19, ?val20, ?val31, ?val32, ?val33, ?val51, ?val52, ?val53, ?val54)", con)

                'val00 -> id
                cmd.Parameters.AddWithValue("?val01", 0)

                'val01 -> verwendungszweck
                cmb = ctlList.Find("cmbXLSImportVerwendungszweck", False).First
                ' Combo items starting with "Tabellenspalte" carry a sheet column as their last
                ' word. The cell address is that word plus the row, e.g. "Tabellenspalte C" in row
                ' 7 reads C7. Any other item is a fixed value or option applied to every row.
                Dim strVerwendungszweck As String = TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value)
                ' A 300-character text keeps only its first 255 characters; shorter text is
                ' unchanged.
                If strVerwendungszweck.Length > 255 Then strVerwendungszweck = strVerwendungszweck.Substring(0, 255)
                cmd.Parameters.AddWithValue("?val02", strVerwendungszweck)

                'val02 -> grundwert
                cmb = ctlList.Find("cmbXLSImportGrundwert", False).First
                ' Val reads only the leading number, uses a period as decimal separator and
                ' ignores spaces. "1 500" gives 1500, "12,50" gives 12, and text without a leading
                ' digit gives 0.
                cmd.Parameters.AddWithValue("?val03", Val(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))

                'val03 -> abschlussdatum
                cmb = ctlList.Find("cmbXLSImportAbschlussdatum", False).First
                'Wenn der Benutzer in der Tabelle ein Datum angegeben hat bitte übernehmen 
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    ' If CDate cannot read the cell, the row is still inserted, with an empty
                    ' string as the date instead of being skipped.
                    Try
                        cmd.Parameters.AddWithValue("?val04", Format(CDate(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value), "yyyy-MM-dd"))
                    Catch ex As Exception
                        'Falls ungültige Daten in der Tabelle stehen einfach weiter 
                        cmd.Parameters.AddWithValue("?val04", "")
                    End Try
                Else
                    'Wenn der Benutzer sich für <heute> entscheidet zu importierten Datensätzen das tagesdatum hinterlegen um sehen zu können wann der Import war 
                    If cmb.SelectedItem.ToString.Equals("<heute>") Then
                        ' <heute> passes the current date and time, not only the date.
                        cmd.Parameters.AddWithValue("?val04", Now)
                    Else
                        ' Any other choice stores the fixed date 1970-01-01.
                        cmd.Parameters.AddWithValue("?val04", "1970-01-01")
                    End If
                End If

                'val05 -> mitglied_id
                Dim boolAlteNr As Boolean = CType(ctlList.Find("chkXLSImportAlteNr", False).First, CheckBox).Checked
                cmb = ctlList.Find("cmbXLSImportMitgliedsnummer", False).First
                ' Wenn Kontrollkästchen „Import der alten Verbands-Nr. aktiviert“ durchsucht verbandsmitglieder_ids nach der verbandsmitglieder_id. 
                ' Andernfals der einfach eingetragenen Wert des Anwenders einfügen.
                Dim strMitgliedsnummer As String = ""
                If Not boolAlteNr Then
                    strMitgliedsnummer = TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(zeile)).Value)
                    cmd.Parameters.AddWithValue("?val05", strMitgliedsnummer)
                Else
                    strMitgliedsnummer = TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(zeile)).Value)

                    ' The old number is compared with old_id as an exact string, so "0123" does
                    ' not match "123". If no member has that old number, First throws and the
                    ' outer Catch skips the row.
                    cmd.Parameters.AddWithValue("?val05", CStr(verbandsmitglieder_ids.Where(Function(x) x.Bezeichnung = strMitgliedsnummer).Select(Function(x) x.ID).First))
                End If

                'val06 -> versicherungstyp_id
                cmb = ctlList.Find("cmbXLSImportVersicherungstyp", False).First
                ' Wenn "Tabellenspalte <spalte>" ausgewählt durchsucht versicherungen_ids nach der versicherungs_id. 
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    ' Type names must match the name column exactly, including case and spaces; an
                    ' empty cell becomes "" through CStr. With no match, First throws and the row
                    ' is skipped.
                    cmd.Parameters.AddWithValue("?val06", versicherungen_ids.Where(Function(x) x.Bezeichnung = CStr(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(zeile)).Value)).Select(Function(x) x.ID).First)
                Else
                    ' A fixed type chosen in the form is looked up by its display text. If that
                    ' text is not a name in versicherungen, every row fails the same way.
                    cmd.Parameters.AddWithValue("?val06", versicherungen_ids.Where(Function(x) x.Bezeichnung = cmb.SelectedItem.ToString).Select(Function(x) x.ID).First)
                End If

                'val21 -> aktiv
                cmb = ctlList.Find("cmbXLSImportVAktiv", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Dim strAktiv As String = TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value)
                    ' Only the exact text "1" or "Ja" counts as active; "ja", "x" or "true" all
                    ' store 0.
                    If strAktiv = "1" Or strAktiv = "Ja" Then
                        cmd.Parameters.AddWithValue("?val21", 1)
                    Else
                        cmd.Parameters.AddWithValue("?val21", 0)
                    End If
                Else
                    If cmb.SelectedItem.ToString.Equals("Ja") Then
                        cmd.Parameters.AddWithValue("?val21", 1)
                    Else
                        cmd.Parameters.AddWithValue("?val21", 0)
                    End If
                End If

                'val07 -> vn_name versicherungsnehmer_id
                cmb = ctlList.Find("cmbXLSImportVersicherungsnehmer", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val07", TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        'Falls der Anwender Mist bei sich darstehen hat
                        cmd.Parameters.AddWithValue("?val07", "")
                    End Try
                Else
                    'Sonst mach einfach nichts
                    cmd.Parameters.AddWithValue("?val07", "")
                End If

                'val32 -> Vorname
                cmb = ctlList.Find("cmbXLSImportVersicherungsnehmerVorname", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val32", TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        cmd.Parameters.AddWithValue("?val32", "")
                    End Try
                Else
                    cmd.Parameters.AddWithValue("?val32", "")
                End If

                'val33 -> Anrede
                cmb = ctlList.Find("cmbXLSImportVersicherungsnehmerAnrede", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Dim iAnrede As Integer
                    Dim strAnrede As String = TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value)
                    ' Only these exact words are recognised; any other text, including a different
                    ' case, stores 0.
                    Select Case strAnrede
                        Case "Herr"
                            iAnrede = 1
                        Case "Frau"
                            iAnrede = 2
                        Case "Firma"
                            iAnrede = 3
                        Case "Familie"
                            iAnrede = 4
                        Case "Eheleute"
                            iAnrede = 5
                        Case Else
                            iAnrede = 0
                    End Select
                    cmd.Parameters.AddWithValue("?val33", iAnrede)
                Else
                    If cmb.SelectedItem.ToString.Equals("<nicht importieren>") Then
                        cmd.Parameters.AddWithValue("?val33", 0)
                    Else
                        ' The fixed choice stores its list position. The combo items must
                        ' therefore stand in the same order as the codes used for cell text: Herr
                        ' 1, Frau 2, Firma 3, Familie 4, Eheleute 5.
                        cmd.Parameters.AddWithValue("?val33", cmb.SelectedIndex)
                    End If
                End If

                'val08 -> vn_strasse
                cmb = ctlList.Find("cmbXLSImportVNStraße", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val08", TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        'Falls der Anwender Mist bei sich darstehen hat
                        cmd.Parameters.AddWithValue("?val08", "")
                    End Try
                Else
                    'Sonst mach einfach nichts
                    cmd.Parameters.AddWithValue("?val08", "")
                End If

                'val09 -> vn_plz
                cmb = ctlList.Find("cmbXLSImportVNPLZ", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        ' Postal codes go through Val, so leading zeros are lost: "01067" stores
                        ' 1067.
                        cmd.Parameters.AddWithValue("?val09", Val(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        'Falls der Anwender Mist bei sich darstehen hat
                        cmd.Parameters.AddWithValue("?val09", 0)
                    End Try
                Else
                    'Sonst mach einfach nichts
                    cmd.Parameters.AddWithValue("?val09", 0)
                End If

                'val10 -> vn_ort
                cmb = ctlList.Find("cmbXLSImportVNOrt", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val10", TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        'Falls der Anwender Mist bei sich darstehen hat
                        cmd.Parameters.AddWithValue("?val10", "")
                    End Try
                Else
                    'Sonst mach einfach nichts
                    cmd.Parameters.AddWithValue("?val10", "")
                End If

                'val11 -> vn_telefon
                cmb = ctlList.Find("cmbXLSImportVNTelefon", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val11", TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        'Falls der Anwender Mist bei sich darstehen hat
                        cmd.Parameters.AddWithValue("?val11", "")
                    End Try
                Else
                    'Sonst mach einfach nichts
                    cmd.Parameters.AddWithValue("?val11", "")
                End If

                'val12 -> bank_institut
                cmb = ctlList.Find("cmbXLSImportVNBank", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val12", TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        'Falls der Anwender Mist bei sich darstehen hat
                        cmd.Parameters.AddWithValue("?val12", "")
                    End Try
                Else
                    'Sonst mach einfach nichts
                    cmd.Parameters.AddWithValue("?val12", "")
                End If

                'val13 -> bank_blz
                'val14 -> bank_konto
                Dim strIBAN As String
                Dim strKonto As String
                ' This checkbox is searched in nested containers too (True). The other controls
                ' are searched only directly in ctlList.
                If CType(ctlList.Find("chkXLSImportVNIBAN", True).First, CheckBox).Checked Then
                    'Fall 1
                    'Import mit IBAN 
                    cmb = ctlList.Find("cmbXLSImportVNKonto", False).First

                    If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        'mit Error Handler
                        Try
                            strIBAN = tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value
                        Catch ex As Exception
                            strIBAN = ""
                        End Try
                    Else
                        'kein Import
                        strIBAN = ""
                    End If
                    ' In VB a Dim without an initializer inside a loop keeps its value from the
                    ' previous pass. Resetting strKonto here stops one row's value from reaching the
                    ' next.
                    strKonto = ""
                    Dim strBLZ As String = ""

                    Banking.IBANtoKtoBLZ(strIBAN, strKonto, strBLZ)
                    cmd.Parameters.AddWithValue("?val13", strBLZ)
                    cmd.Parameters.AddWithValue("?val14", strKonto)
                Else
                    'Fall 2
                    'Import mit Konto und BLZ 

                    'BLZ auslesen
                    cmb = ctlList.Find("cmbXLSImportVNBLZ", False).First
                    If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            'mit Error Handler
                            cmd.Parameters.AddWithValue("?val13", Val(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            'Falls der Anwender Mist bei sich darstehen hat
                            cmd.Parameters.AddWithValue("?val13", 0)
                        End Try
                    Else
                        'Sonst mach einfach nichts
                        cmd.Parameters.AddWithValue("?val13", 0)
                    End If

                    'Kontonummer auslesen
                    cmb = ctlList.Find("cmbXLSImportVNKonto", False).First
                    If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            'mit Error Handler
                            cmd.Parameters.AddWithValue("?val14", Val(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            'Falls der Anwender Mist bei sich darstehen hat
                            cmd.Parameters.AddWithValue("?val14", 0)
                        End Try
                    Else
                        'Sonst mach einfach nichts
                        cmd.Parameters.AddWithValue("?val14", 0)
                    End If
                End If

                'val15 -> bank_inhaber
                cmb = ctlList.Find("cmbXLSImportVNKontoinhaber", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val15", TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        'Falls der Anwender Mist bei sich darstehen hat
                        cmd.Parameters.AddWithValue("?val15", "")
                    End Try
                Else
                    'Sonst mach einfach nichts
                    cmd.Parameters.AddWithValue("?val15", "")
                End If

                'val16 -> verwaltungsgebuehr
                cmb = ctlList.Find("cmbXLSImportVerwaltungsgebühr", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        ' After € is removed and the text trimmed, CDbl converts with the current
                        ' culture, so under a German culture "12,50 €" gives 12.5. Text that
                        ' cannot be converted stores 0.
                        cmd.Parameters.AddWithValue("?val16", CDbl(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString.Replace("€", "").Trim))
                    Catch ex As Exception
                        'Falls der Anwender Mist bei sich darstehen hat
                        cmd.Parameters.AddWithValue("?val16", 0)
                    End Try
                Else
                    'Sonst mach einfach nichts
                    cmd.Parameters.AddWithValue("?val16", cmb.SelectedItem.ToString.Replace("€", "").Replace(",", ".").Trim)
                End If

                'val17 -> Sonderbeitrag_nutzen
                cmb = ctlList.Find("cmbXLSImportSonderbeitrag", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Dim strAktiv As String = TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value)
                    ' Same rule as for aktiv: only "1" or "Ja" give 1.
                    If strAktiv = "1" Or strAktiv = "Ja" Then
                        cmd.Parameters.AddWithValue("?val17", 1)
                    Else
                        cmd.Parameters.AddWithValue("?val17", 0)
                    End If
                Else
                    If cmb.SelectedItem.ToString.Equals("Ja") Then
                        cmd.Parameters.AddWithValue("?val17", 1)
                    Else
                        cmd.Parameters.AddWithValue("?val17", 0)
                    End If
                End If

                'val18 -> zusatzbeitrag
                cmb = ctlList.Find("cmbXLSImportVBeitrag", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val18", CDbl(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString.Replace("€", "").Trim))
                    Catch ex As Exception
                        'Falls der Anwender Mist bei sich darstehen hat
                        cmd.Parameters.AddWithValue("?val18", 0)
                    End Try
                Else
                    ' <automatisch> stores 0 here.
                    If cmb.SelectedItem.ToString.Equals("<automatisch>") Then
                        cmd.Parameters.AddWithValue("?val18", 0)
                    Else
                        'Sonst mach einfach nichts
                        cmd.Parameters.AddWithValue("?val18", cmb.SelectedItem.ToString.Replace("€", "").Replace(",", ".").Trim)
                    End If
                End If

                'val19 -> vn_email
                cmb = ctlList.Find("cmbXLSImportVNEmail", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val19", TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                    Catch ex As Exception
                        'Falls der Anwender Mist bei sich darstehen hat
                        cmd.Parameters.AddWithValue("?val19", "")
                    End Try
                Else
                    'Sonst mach einfach nichts
                    cmd.Parameters.AddWithValue("?val19", "")
                End If

                'val20 -> enddatum
                cmb = ctlList.Find("cmbXLSImportEnddatum", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        cmd.Parameters.AddWithValue("?val20", Format(CDate(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value), "yyyy-MM-dd"))
                    Catch ex As Exception
                        'Falls der Anwender Mist bei sich darstehen hat
                        cmd.Parameters.AddWithValue("?val20", "")
                    End Try
                Else
                    'Wenn der Benutzer sich für <heute> entscheidet zu importierten Datensätzen das tagesdatum hinterlegen um sehen zu können wann der Import war 
                    If cmb.SelectedItem.ToString.Equals("<heute>") Then
                        cmd.Parameters.AddWithValue("?val20", Now)
                    Else
                        ' Any other choice stores the fixed end date 4000-01-01.
                        cmd.Parameters.AddWithValue("?val20", "4000-01-01")
                    End If
                End If


                'val31 -> zusatzbeitrag
                cmb = ctlList.Find("cmbXLSImportVZusatzbeitrag", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        ' This uses Val, unlike the fee columns above, so "12,50 €" stores 12, not
                        ' 12.5.
                        cmd.Parameters.AddWithValue("?val31", Val(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString.Replace("€", "").Trim))
                    Catch ex As Exception
                        'Falls der Anwender Mist bei sich darstehen hat
                        cmd.Parameters.AddWithValue("?val31", 0)
                    End Try
                Else
                    'Sonst mach einfach nichts
                    cmd.Parameters.AddWithValue("?val31", cmb.SelectedItem.ToString.Replace("€", "").Replace(",", ".").Trim)
                End If

                '------------------------------------------------------------------
                'val51 -> Kommentar
                cmb = ctlList.Find("cmbXLSImportVKommentar", False).First
                If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Try
                        ' The raw cell value is passed unconverted, so the parameter type follows
                        ' the cell: number, date or text.
                        cmd.Parameters.AddWithValue("?val51", tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value)
                    Catch ex As Exception
                        'Falls der Anwender Mist bei sich darstehen hat
                        cmd.Parameters.AddWithValue("?val51", "")
                    End Try
                Else
                    'Sonst mach einfach nichts
                    cmd.Parameters.AddWithValue("?val51", "")
                End If

                'val52 -> zusatzspalte 1
                Dim lab As Control
                lab = ctlList.Find("lblXLSImportVZusatzspalte1", False).First
                cmb = ctlList.Find("cmbXLSImportVZusatzspalte1", False).First
                ' The label's Tag decides the type of the extra column. "Integer" or "Double"
                ' store a number, "Boolean" stores 0 or 1, and any other Tag stores text.
                If lab.Tag = "Integer" Or lab.Tag = "Double" Then
                    If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            ' Column 1 uses Val here, while the numeric branches of columns 2 and
                            ' 3 use CDbl. A cell "3,5" stores 3 here but 3.5 in the other two
                            ' under a German culture.
                            cmd.Parameters.AddWithValue("?val52", Val(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString.Replace("€", "").Trim))
                        Catch ex As Exception
                            'Falls der Anwender Mist bei sich darstehen hat
                            cmd.Parameters.AddWithValue("?val52", 0)
                        End Try
                    Else
                        'Sonst mach einfach nichts
                        cmd.Parameters.AddWithValue("?val52", cmb.SelectedItem.ToString.Replace("€", "").Replace(",", ".").Trim)
                    End If
                ElseIf lab.Tag = "Boolean" Then
                    If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            ' The cell goes through CDbl, so "1" stores 1, while "Ja" cannot be
                            ' converted and the Catch stores 0.
                            cmd.Parameters.AddWithValue("?val52", CDbl(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            'Falls der Anwender Mist bei sich darstehen hat
                            cmd.Parameters.AddWithValue("?val52", 0)
                        End Try
                    Else
                        If cmb.SelectedItem.ToString.Equals("Ja") Then
                            cmd.Parameters.AddWithValue("?val52", 1)

                        Else
                            'Sonst mach einfach nichts
                            cmd.Parameters.AddWithValue("?val52", 0)

                        End If
                    End If
                Else
                    If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val52", TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            'Falls der Anwender Mist bei sich darstehen hat
                            cmd.Parameters.AddWithValue("?val52", "")
                        End Try
                    Else
                        'Sonst mach einfach nichts
                        cmd.Parameters.AddWithValue("?val52", "")
                    End If
                End If

                'val53 -> zusatzspalte 2
                lab = ctlList.Find("lblXLSImportVZusatzspalte2", False).First
                cmb = ctlList.Find("cmbXLSImportVZusatzspalte2", False).First
                If lab.Tag = "Integer" Or lab.Tag = "Double" Then
                    If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val53", CDbl(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString.Replace("€", "").Trim))
                        Catch ex As Exception
                            'Falls der Anwender Mist bei sich darstehen hat
                            cmd.Parameters.AddWithValue("?val53", 0)
                        End Try
                    Else
                        'Sonst mach einfach nichts
                        cmd.Parameters.AddWithValue("?val53", cmb.SelectedItem.ToString.Replace("€", "").Replace(",", ".").Trim)
                    End If
                ElseIf lab.Tag = "Boolean" Then
                    If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            ' Val turns "1" into 1 and any text such as "Ja" into 0.
                            cmd.Parameters.AddWithValue("?val53", Val(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            'Falls der Anwender Mist bei sich darstehen hat
                            cmd.Parameters.AddWithValue("?val53", 0)
                        End Try
                    Else
                        If cmb.SelectedItem.ToString.Equals("Ja") Then
                            cmd.Parameters.AddWithValue("?val53", 1)

                        Else
                            'Sonst mach einfach nichts
                            cmd.Parameters.AddWithValue("?val53", 0)

                        End If
                    End If
                Else
                    If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val53", TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            'Falls der Anwender Mist bei sich darstehen hat
                            cmd.Parameters.AddWithValue("?val53", "")
                        End Try
                    Else
                        'Sonst mach einfach nichts
                        cmd.Parameters.AddWithValue("?val53", "")
                    End If
                End If

                'val54 -> zusatzspalte 3
                lab = ctlList.Find("lblXLSImportVZusatzspalte3", False).First
                cmb = ctlList.Find("cmbXLSImportVZusatzspalte3", False).First
                If lab.Tag = "Integer" Or lab.Tag = "Double" Then
                    If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val54", CDbl(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value.ToString.Replace("€", "").Trim))
                        Catch ex As Exception
                            'Falls der Anwender Mist bei sich darstehen hat
                            cmd.Parameters.AddWithValue("?val54", 0)
                        End Try
                    Else
                        'Sonst mach einfach nichts
                        cmd.Parameters.AddWithValue("?val54", cmb.SelectedItem.ToString.Replace("€", "").Replace(",", ".").Trim)
                    End If
                ElseIf lab.Tag = "Boolean" Then
                    If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val54", Val(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            'Falls der Anwender Mist bei sich darstehen hat
                            cmd.Parameters.AddWithValue("?val54", 0)
                        End Try
                    Else
                        If cmb.SelectedItem.ToString.Equals("Ja") Then
                            cmd.Parameters.AddWithValue("?val54", 1)

                        Else
                            'Sonst mach einfach nichts
                            cmd.Parameters.AddWithValue("?val54", 0)

                        End If
                    End If
                Else
                    If cmb.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                        Try
                            cmd.Parameters.AddWithValue("?val54", TryCatchEmptyString(tbl.Range(cmb.SelectedItem.ToString.Split(" ").Last & CStr(i)).Value))
                        Catch ex As Exception
                            'Falls der Anwender Mist bei sich darstehen hat
                            cmd.Parameters.AddWithValue("?val54", "")
                        End Try
                    Else
                        'Sonst mach einfach nichts
                        cmd.Parameters.AddWithValue("?val54", "")
                    End If
                End If


                'Datensatz in Datenbank einfügen
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                liVerworfen.Add(i)
            End Try
        Next

        'Aufräumen und fertigmachen
        Try
            ' Cleanup is reached only after the loop finishes. Errors while closing or quitting
            ' are ignored, so they never reach the caller after the rows are written.
            wb.Close()
            ms.Workbooks.Close()
            ms.Quit()
            AlleExcelProzesseKillen()
        Catch
        End Try
        NichtImportierteZeilenMelden(liVerworfen)
    End Sub

End Class
