''' <summary>
''' Shows totals over the rows currently loaded in frmMain.dgView when the form loads. The branch
''' depends on strCurrentlySelected: a value starting with "verband" totals Beitrag and
''' Zusatzbeitrag, and any other value also totals the administration fee and the Grundwert. In both
''' branches the labels and types of up to three extra columns are read from the spaltennamen table
''' first. Those columns are then summed per row and written into the lblSpalte1–3 and lblSSpalte1–3
''' labels. A button closes the form.
''' </summary>
Public Class frmBeitragssummen

	Private Sub frmBeitragssummen_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
		' The connection is built from module-level settings (database, host, port, user,
		' password) and is closed in the Finally block.
		Dim dbConnectDB As New MySql.Data.MySqlClient.MySqlConnection(("Database=" & sDatenbank & ";Data Source=" + sHost + ";Port=" + sPort + ";User Id=" + sUsername + ";Password=" + sPasswort + ";Compress=true"))
		Dim dbCommDB As MySql.Data.MySqlClient.MySqlCommand

		Dim dbReaderDB As MySql.Data.MySqlClient.MySqlDataReader
		Try
			dbConnectDB.Open()

			' The row count is implicitly converted to text and comes from the main grid, not from
			' the database.
			lblCount.Text = frmMain.dgView.RowCount

			'Verbandsbezogene Berechnung
			If strCurrentlySelected.StartsWith("verband") Then
				Dim sBeitrag As Double = 0
				Dim sZusatzbeitrag As Double = 0
				' This gives three slots (indices 0 to 2). A fourth matching spaltennamen row
				' would make the index in the summing loop go out of range.
				Dim sSpalte(2) As Double
				' In association mode there is no Grundwert, so its labels are greyed out and show
				' a fixed zero.
				lblGrundwert.Enabled = False
				lblSummeGrundwert.Text = "0,00 €"
				lblSummeGrundwert.Enabled = False

				Dim listPositions As New List(Of Integer)
				Dim listDoubleInteger As New List(Of Boolean)
				Dim listDescriptions As New List(Of String)


				'Bezeichung aller Zusatzspalten aus Datenbank entnehmen
				dbCommDB = New MySql.Data.MySqlClient.MySqlCommand("SELECT verbandspalte, feld_bezeichnung, feld_typ FROM spaltennamen WHERE verbandspalte > 0 ORDER BY verbandspalte ASC", dbConnectDB)
				' Only rows with a position above 0 come back, in ascending order, so list index 0
				' is the lowest position.
				dbReaderDB = dbCommDB.ExecuteReader
				While dbReaderDB.Read = True
					If dbReaderDB("feld_typ").ToString = "Double" Then
						listPositions.Add(CInt(dbReaderDB("verbandspalte")))
						' The flag is True only for Integer. Rows whose feld_typ is neither Double
						' nor Integer are skipped entirely, which keeps the three lists parallel.
						listDoubleInteger.Add(False)
						listDescriptions.Add(CStr(dbReaderDB("feld_bezeichnung")))
					ElseIf dbReaderDB("feld_typ").ToString = "Integer" Then
						listPositions.Add(CInt(dbReaderDB("verbandspalte")))
						listDoubleInteger.Add(True)
						listDescriptions.Add(CStr(dbReaderDB("feld_bezeichnung")))
					End If
				End While
				dbReaderDB.Close()

				'Alle Datensätze filtern und zusammenrechnen
				For Each row As DataGridViewRow In frmMain.dgView.Rows
					sBeitrag += row.Cells("beitrag").Value
					sZusatzbeitrag += row.Cells("zusatzbeitrag").Value
					For i As Integer = 0 To listPositions.Count - 1
						' The grid column name is built from the stored position, for example
						' position 4 gives "zusatzspalte4". The sum goes into the slot of the list
						' index, not of the position.
						sSpalte(i) += CDbl(row.Cells("zusatzspalte" & listPositions.Item(i)).Value)
					Next
				Next


				'Ausgabe dazu
				lblSBeitrag.Text = sBeitrag.ToString("0.00") & " €"
				lblSZusatzbeitrag.Text = sZusatzbeitrag.ToString("0.00") & " €"

				' List index 0, 1 and 2 map to label sets 1, 2 and 3. Sets with no matching column
				' keep their designer state.
				For i As Integer = 0 To listPositions.Count - 1
					If i = 0 Then
						lblSpalte1.Enabled = True
						lblSpalte1.Text = "Summe '" & listDescriptions(i) & "':"
						lblSSpalte1.Enabled = True
						If listDoubleInteger(i) = False Then
							' "0.00" uses the current culture's decimal separator, so 1.5 + 2 +
							' 0.25 shows as "3,75 €" under German settings.
							lblSSpalte1.Text = sSpalte(i).ToString("0.00") & " €"
						Else
							' Integer columns are shown without a currency sign. CInt rounds half
							' to even, for example 2.5 becomes 2.
							lblSSpalte1.Text = CInt(sSpalte(i))
						End If
					ElseIf i = 1 Then
						lblSpalte2.Enabled = True
						lblSpalte2.Text = "Summe '" & listDescriptions(i) & "':"
						lblSSpalte2.Enabled = True
						If listDoubleInteger(i) = False Then
							lblSSpalte2.Text = sSpalte(i).ToString("0.00") & " €"
						Else
							lblSSpalte2.Text = CInt(sSpalte(i))
						End If
					ElseIf i = 2 Then
						lblSpalte3.Enabled = True
						lblSpalte3.Text = "Summe '" & listDescriptions(i) & "':"
						lblSSpalte3.Enabled = True
						If listDoubleInteger(i) = False Then
							lblSSpalte3.Text = sSpalte(i).ToString("0.00") & " €"
						Else
							lblSSpalte3.Text = CInt(sSpalte(i))
						End If
					End If
				Next

			Else
				'Versicherungsbezogene Berechnung

				lblVerwaltungsgebühr.Enabled = True
				' Unlike the association branch, the insurance branch switches the fee and
				' Grundwert labels on.
				lblSVerwaltungsgebühr.Enabled = True
				lblGrundwert.Enabled = True
				lblSummeGrundwert.Enabled = True

				Dim sBeitrag As Double = 0
				Dim sZusatzbeitrag As Double = 0
				Dim sVerwaltungsgebühr As Double = 0
				Dim sSpalte(2) As Double
				Dim sGrundwert As Double = 0

				Dim listPositions As New List(Of Integer)
				Dim listDoubleInteger As New List(Of Boolean)
				Dim listDescriptions As New List(Of String)

				'Bezeichung aller Zusatzspalten aus Datenbank entnehmen
				dbCommDB = New MySql.Data.MySqlClient.MySqlCommand("SELECT versicherungspalte, feld_bezeichnung, feld_typ FROM spaltennamen WHERE versicherungspalte > 0 ORDER BY versicherungspalte ASC", dbConnectDB)
				dbReaderDB = dbCommDB.ExecuteReader
				While dbReaderDB.Read = True
					If dbReaderDB("feld_typ").ToString = "Double" Then
						listPositions.Add(CInt(dbReaderDB("versicherungspalte")))
						listDoubleInteger.Add(False)
						listDescriptions.Add(CStr(dbReaderDB("feld_bezeichnung")))
					ElseIf dbReaderDB("feld_typ").ToString = "Integer" Then
						listPositions.Add(CInt(dbReaderDB("versicherungspalte")))
						listDoubleInteger.Add(True)
						listDescriptions.Add(CStr(dbReaderDB("feld_bezeichnung")))
					End If
				End While
				dbReaderDB.Close()

				'Alle Datensätze filtern und zusammenrechnen
				For Each row As DataGridViewRow In frmMain.dgView.Rows
					sBeitrag += row.Cells("beitrag").Value
					sZusatzbeitrag += row.Cells("zusatzbeitrag").Value
					sVerwaltungsgebühr += row.Cells("verwaltungsgebuehr").Value
					sGrundwert += row.Cells("grundwert").Value
					For i As Integer = 0 To listPositions.Count - 1
						sSpalte(i) += CDbl(row.Cells("zusatzspalte" & listPositions.Item(i)).Value)
					Next
				Next


				'Ausgabe dazu
				lblSBeitrag.Text = sBeitrag.ToString("0.00") & " €"
				lblSZusatzbeitrag.Text = sZusatzbeitrag.ToString("0.00") & " €"
				lblSVerwaltungsgebühr.Text = sVerwaltungsgebühr.ToString("0.00") & " €"

				lblSummeGrundwert.Text = sGrundwert.ToString("0.00") & " €"
				' The caption reuses the grid column's header text, so renaming that header
				' changes this label.
				lblGrundwert.Text = "Summe '" & frmMain.dgView.Columns.Item("grundwert").HeaderText & "'"

				For i As Integer = 0 To listPositions.Count - 1
					If i = 0 Then
						lblSpalte1.Enabled = True
						lblSpalte1.Text = "Summe '" & listDescriptions(i) & "':"
						lblSSpalte1.Enabled = True
						If listDoubleInteger(i) = False Then
							lblSSpalte1.Text = sSpalte(i).ToString("0.00") & " €"
						Else
							lblSSpalte1.Text = CInt(sSpalte(i))
						End If
					ElseIf i = 1 Then
						lblSpalte2.Enabled = True
						lblSpalte2.Text = "Summe '" & listDescriptions(i) & "':"
						lblSSpalte2.Enabled = True
						If listDoubleInteger(i) = False Then
							lblSSpalte2.Text = sSpalte(i).ToString("0.00") & " €"
						Else
							lblSSpalte2.Text = CInt(sSpalte(i))
						End If
					ElseIf i = 2 Then
						lblSpalte3.Enabled = True
						lblSpalte3.Text = "Summe '" & listDescriptions(i) & "':"
						lblSSpalte3.Enabled = True
						If listDoubleInteger(i) = False Then
							lblSSpalte3.Text = sSpalte(i).ToString("0.00") & " €"
						Else
							lblSSpalte3.Text = CInt(sSpalte(i))
						End If
					End If
				Next

			End If
		Finally
			' This runs even if the query or a cell conversion throws, and the exception still
			' leaves the Load handler.
			dbConnectDB.Close()
		End Try

	End Sub

	Private Sub Schließen(sender As System.Object, e As System.EventArgs) Handles Button1.Click
		' Closing only this form leaves frmMain and its grid unchanged.
		Me.Close()
	End Sub
End Class
