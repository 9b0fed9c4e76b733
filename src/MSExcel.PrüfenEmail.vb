Imports System.Management
Imports Microsoft.Office.Interop

Partial Public Class MSExcel

    Public Shared Function TabellePrüfenEmail(ByVal strPfad As String, ByRef ctlList As Control.ControlCollection) As List(Of MSExcel.FehlerReport)
        AlleExcelProzesseKillen()

        Dim exlAnwendung As Excel.Application
        Dim exlMappe As Excel.Workbook
        Dim exlTabelle As Excel._Worksheet

        Dim i, y, x As Integer

        Dim cbovorhanden As ComboBox
        Dim lstFehlerliste As New List(Of FehlerReport)
        Dim lngZeile As Int32
        Dim ausgabe As String


        'Excel mit früh-spätem Binding als Application starten
        exlAnwendung = DirectCast(CreateObject("Excel.Application", ""), Excel.Application)
        Try
            exlMappe = exlAnwendung.Workbooks.Open(strPfad)
            exlTabelle = exlMappe.Worksheets(1)

            ' First throws if the control is missing, and CInt throws if the text is not a number.
            lngZeile = CInt(ctlList.Find("txtLineOffset3", False).First.Text)
            cbovorhanden = CType(ctlList.Find("cmbXLSImportMSparte", False).First, System.Windows.Forms.ComboBox)

            ' Branch values are checked only when a spreadsheet column is selected.
            If cbovorhanden.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                ' Rows run from the user's start row up to the count of used rows.
                For y = lngZeile To exlTabelle.UsedRange.Rows.Count
                    Try
                        ' The column letter is the last space-separated word of the selected entry, so
                        ' "Tabellenspalte B" in row 5 reads cell B5. Any failure while reading,
                        ' including an empty cell whose Value is Nothing, leaves the value as "".
                        ausgabe = exlTabelle.Range(cbovorhanden.SelectedItem.ToString.Split(Chr(32)).Last & y.ToString).Value.ToString
                    Catch
                        ausgabe = ""
                    End Try

                    ' The same list also holds the "Tabellenspalte ..." entries. A cell with such text
                    ' would match exactly, so it is rejected separately. FindStringExact ignores case.
                    If cbovorhanden.FindStringExact(ausgabe) = -1 Or ausgabe.StartsWith("Tabellenspalte") Then

                        Dim neueZeile As New FehlerReport
                        neueZeile.Fehlerbeschreibung = "Die angegebene Sparte '" & ausgabe & "' existiert nicht in NOAHs Spartenliste. Bitte Schreibweise und Existenz der Sparte pruefen."
                        neueZeile.Zelle = cbovorhanden.SelectedItem.ToString.Split(Chr(32)).Last & y.ToString
                        lstFehlerliste.Add(neueZeile)
                    End If
                Next
            End If

            cbovorhanden = CType(ctlList.Find("cmbXLSImportMBundesland", False).First, System.Windows.Forms.ComboBox)
            If cbovorhanden.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                For x = lngZeile To exlTabelle.UsedRange.Rows.Count
                    Try
                        ausgabe = exlTabelle.Range(cbovorhanden.SelectedItem.ToString.Split(Chr(32)).Last & x.ToString).Value.ToString
                    Catch
                        ausgabe = ""
                    End Try
                    If cbovorhanden.FindStringExact(ausgabe) = -1 Or ausgabe.StartsWith("Tabellenspalte") Then

                        Dim neueZeile As New FehlerReport
                        neueZeile.Fehlerbeschreibung = "Das angegebene Bundesland '" & ausgabe & "' existiert nicht. Bitte Schreibweise pruefen."
                        neueZeile.Zelle = cbovorhanden.SelectedItem.ToString.Split(Chr(32)).Last & x.ToString
                        lstFehlerliste.Add(neueZeile)
                    End If
                Next
            End If

            cbovorhanden = CType(ctlList.Find("cmbXLSImportMAdresse", False).First, System.Windows.Forms.ComboBox)

            ' Unlike branch and region, the email column is always checked and must name a column.
            For i = lngZeile To exlTabelle.UsedRange.Rows.Count
                Try
                    ausgabe = exlTabelle.Range(cbovorhanden.SelectedItem.ToString.Split(Chr(32)).Last & i.ToString).Value.ToString
                Catch
                    ausgabe = ""
                End Try
                ' This check stands apart from the chain below, so an overlong address without @ gets
                ' two errors.
                If ausgabe.Length > 255 Then
                    Dim neueZeile As New FehlerReport
                    neueZeile.Fehlerbeschreibung = "Die angegebene Emailadresse '" & ausgabe & "' ist zu lang."
                    neueZeile.Zelle = cbovorhanden.SelectedItem.ToString.Split(Chr(32)).Last & i.ToString
                    lstFehlerliste.Add(neueZeile)
                End If
                If ausgabe = "" Then
                    Dim neueZeile As New FehlerReport
                    neueZeile.Fehlerbeschreibung = "Die angegebene Emailadresse '" & ausgabe & "' ist leer."
                    neueZeile.Zelle = cbovorhanden.SelectedItem.ToString.Split(Chr(32)).Last & i.ToString
                    lstFehlerliste.Add(neueZeile)
                ElseIf Not ausgabe.Contains("@") Then
                    Dim neueZeile As New FehlerReport
                    neueZeile.Fehlerbeschreibung = "Die angegebene Emailadresse '" & ausgabe & "' ist ungueltig (enthaelt kein @)."
                    neueZeile.Zelle = cbovorhanden.SelectedItem.ToString.Split(Chr(32)).Last & i.ToString
                    lstFehlerliste.Add(neueZeile)
                ElseIf Not ausgabe.Contains(".") Then
                    Dim neueZeile As New FehlerReport
                    neueZeile.Fehlerbeschreibung = "Die angegebene Emailadresse '" & ausgabe & "' ist ungueltig (enthaelt keinen Punkt)."
                    neueZeile.Zelle = cbovorhanden.SelectedItem.ToString.Split(Chr(32)).Last & i.ToString
                    lstFehlerliste.Add(neueZeile)
                ElseIf ausgabe.IndexOf("@") > ausgabe.LastIndexOf(".") Then
                    Dim neueZeile As New FehlerReport
                    neueZeile.Fehlerbeschreibung = "Die angegebene Emailadresse '" & ausgabe & "' ist ungueltig (kein Punkt nach dem @)."
                    neueZeile.Zelle = cbovorhanden.SelectedItem.ToString.Split(Chr(32)).Last & i.ToString
                    lstFehlerliste.Add(neueZeile)
                End If

            Next
            exlMappe.Close()
        Finally
            exlAnwendung.Workbooks.Close()
            exlAnwendung.Quit()
            AlleExcelProzesseKillen()
        End Try
        Return lstFehlerliste
    End Function

End Class
