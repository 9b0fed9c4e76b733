' Checks three columns on the first worksheet of an Excel workbook, row by row, and returns the
' problems found as FehlerReport entries, each holding a cell address and a German description.
' The start row and the column choices come from controls on the calling form. Each column letter
' is the last space-separated word of a combo box's selected item. AlleExcelProzesseKillen runs
' before Excel is started and again in Finally, so it brackets the whole Excel session.
Imports System.Management
Imports Microsoft.Office.Interop

Partial Public Class MSExcel

    ''' <summary>
    ''' ctlList must hold controls with the names used below; Find with False searches only direct
    ''' children, and First throws if a name is missing. An empty list means no row failed any
    ''' check.
    ''' </summary>
    Public Shared Function TabellePrüfenEmail(ByVal strPfad As String, ByRef ctlList As Control.ControlCollection) As List(Of MSExcel.FehlerReport)
        AlleExcelProzesseKillen()

        Dim exlAnwendung As Excel.Application
        Dim exlMappe As Excel.Workbook
        Dim exlTabelle As Excel._Worksheet

        Dim i, y, x As Integer

        Dim cmbSpalte As ComboBox
        Dim lstFehlerliste As New List(Of FehlerReport)
        Dim intZeile As Int32
        Dim strWert As String


        'Excel mit früh-spätem Binding als Application starten
        exlAnwendung = DirectCast(CreateObject("Excel.Application", ""), Excel.Application)
        Try
            exlMappe = exlAnwendung.Workbooks.Open(strPfad)
            exlTabelle = exlMappe.Worksheets(1)

            ' CInt throws on non-numeric text, but the Excel instance is already created, so
            ' Finally still closes and quits it.
            intZeile = CInt(ctlList.Find("txtLineOffset3", False).First.Text)
            cmbSpalte = CType(ctlList.Find("cmbXLSImportMSparte", False).First, System.Windows.Forms.ComboBox)

            ' The Sparte check runs only when a column is selected. For "Tabellenspalte C" the
            ' last word is "C", so row 5 reads cell "C5".
            If cmbSpalte.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For y = intZeile To exlTabelle.UsedRange.Rows.Count
                    Try
                        ' An empty cell has no Value, so ToString throws and the Catch turns it
                        ' into "", which is reported unless the combo list holds an empty item.
                        strWert = exlTabelle.Range(cmbSpalte.SelectedItem.ToString.Split(Chr(32)).Last & y.ToString).Value.ToString
                    Catch
                        strWert = ""
                    End Try

                    ' A value that matches one of the combo's own "Tabellenspalte" entries is
                    ' still an error, because those entries name columns, not Sparten.
                    If cmbSpalte.FindStringExact(strWert) = -1 Or strWert.StartsWith("Tabellenspalte") Then

                        Dim neueZeile As New FehlerReport
                        neueZeile.Fehlerbeschreibung = "Die angegebene Sparte '" & strWert & "' existiert nicht in NOAHs Spartenliste. Bitte Schreibweise und Existenz der Sparte pruefen."
                        neueZeile.Zelle = cmbSpalte.SelectedItem.ToString.Split(Chr(32)).Last & y.ToString
                        lstFehlerliste.Add(neueZeile)
                    End If
                Next
            End If

            ' The Bundesland check reuses cmbSpalte and follows the same pattern as the Sparte
            ' check.
            cmbSpalte = CType(ctlList.Find("cmbXLSImportMBundesland", False).First, System.Windows.Forms.ComboBox)
            If cmbSpalte.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For x = intZeile To exlTabelle.UsedRange.Rows.Count
                    Try
                        strWert = exlTabelle.Range(cmbSpalte.SelectedItem.ToString.Split(Chr(32)).Last & x.ToString).Value.ToString
                    Catch
                        strWert = ""
                    End Try
                    If cmbSpalte.FindStringExact(strWert) = -1 Or strWert.StartsWith("Tabellenspalte") Then

                        Dim neueZeile As New FehlerReport
                        neueZeile.Fehlerbeschreibung = "Das angegebene Bundesland '" & strWert & "' existiert nicht. Bitte Schreibweise pruefen."
                        neueZeile.Zelle = cmbSpalte.SelectedItem.ToString.Split(Chr(32)).Last & x.ToString
                        lstFehlerliste.Add(neueZeile)
                    End If
                Next
            End If

            ' The email column has no "Tabellenspalte" guard, so its combo must always name a
            ' column.
            cmbSpalte = CType(ctlList.Find("cmbXLSImportMAdresse", False).First, System.Windows.Forms.ComboBox)

            For i = intZeile To exlTabelle.UsedRange.Rows.Count
                Try
                    strWert = exlTabelle.Range(cmbSpalte.SelectedItem.ToString.Split(Chr(32)).Last & i.ToString).Value.ToString
                Catch
                    strWert = ""
                End Try
                ' The length check sits outside the ElseIf chain, so a 300-character value without
                ' "@" produces two reports.
                If strWert.Length > 255 Then
                    Dim neueZeile As New FehlerReport
                    neueZeile.Fehlerbeschreibung = "Die angegebene Emailadresse '" & strWert & "' ist zu lang."
                    neueZeile.Zelle = cmbSpalte.SelectedItem.ToString.Split(Chr(32)).Last & i.ToString
                    lstFehlerliste.Add(neueZeile)
                End If
                ' Only the first failing check in this chain adds a report for the row.
                If strWert = "" Then
                    Dim neueZeile As New FehlerReport
                    neueZeile.Fehlerbeschreibung = "Die angegebene Emailadresse '" & strWert & "' ist leer."
                    neueZeile.Zelle = cmbSpalte.SelectedItem.ToString.Split(Chr(32)).Last & i.ToString
                    lstFehlerliste.Add(neueZeile)
                ElseIf Not strWert.Contains("@") Then
                    Dim neueZeile As New FehlerReport
                    neueZeile.Fehlerbeschreibung = "Die angegebene Emailadresse '" & strWert & "' ist ungueltig (enthaelt kein @)."
                    neueZeile.Zelle = cmbSpalte.SelectedItem.ToString.Split(Chr(32)).Last & i.ToString
                    lstFehlerliste.Add(neueZeile)
                ElseIf Not strWert.Contains(".") Then
                    Dim neueZeile As New FehlerReport
                    neueZeile.Fehlerbeschreibung = "Die angegebene Emailadresse '" & strWert & "' ist ungueltig (enthaelt keinen Punkt)."
                    neueZeile.Zelle = cmbSpalte.SelectedItem.ToString.Split(Chr(32)).Last & i.ToString
                    lstFehlerliste.Add(neueZeile)
                ElseIf strWert.IndexOf("@") > strWert.LastIndexOf(".") Then
                    Dim neueZeile As New FehlerReport
                    neueZeile.Fehlerbeschreibung = "Die angegebene Emailadresse '" & strWert & "' ist ungueltig (kein Punkt nach dem @)."
                    neueZeile.Zelle = cmbSpalte.SelectedItem.ToString.Split(Chr(32)).Last & i.ToString
                    lstFehlerliste.Add(neueZeile)
                End If

            Next
            ' The workbook is closed here only when every check finishes; otherwise Finally closes
            ' all workbooks and quits Excel.
            exlMappe.Close()
        Finally
            exlAnwendung.Workbooks.Close()
            exlAnwendung.Quit()
            AlleExcelProzesseKillen()
        End Try
        Return lstFehlerliste
    End Function

End Class
