' Saves an association's data from its tab page in tcVereine and adds or edits the bank accounts
' linked to it, writing through MySQL. Both handlers read their context from the clicked button.
' In VereinSpeichern its Tag is the tab page index, and its Name is either "verein_neu" or ends
' with "_" plus the association id. In KontoSpeichern its Text chooses between adding and editing,
' and its parent's Tag holds the association id. After a successful write, VereineEditieren is
' called and the tab index captured at the start is selected again.
Imports MySql.Data.MySqlClient
Imports NOAH.Globales

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	Implements System.Windows.Forms.IMessageFilter

#Region "Verein"
	''' <summary>
	''' Validation runs first and marks empty or invalid fields red. An existing association then
	''' has its matching member fees rewritten before its own row is updated, while a new one is
	''' simply inserted.
	''' </summary>
	Private Sub VereinSpeichern(sender As Object, e As EventArgs)
		Try
			' Captured before anything changes so that the same tab can be reselected after
			' VereineEditieren at the end.
			Dim intVereinIndex As Integer = tcVereine.SelectedIndex
			' The button's Tag is the tab page index. Find with False searches only the page's
			' direct children, and First throws if no such control exists.
			Dim strNeuerBeitrag As String = tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVJahresbeitrag", False).First.Text
			' The fee text box's Tag serves as the stored fee that the typed value is compared
			' against and that member fees are matched by.
			Dim strAlterBeitrag As String = tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVJahresbeitrag", False).First.Tag

			Dim bFehler As Boolean = False
			' Both fields are checked before anything is decided, so every invalid field is marked
			' in one pass.
			If strNeuerBeitrag = "" Or Not IsNumeric(strNeuerBeitrag) Then
				tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVJahresbeitrag", False).First.BackColor = Color.Red
				bFehler = True
			Else
				tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVJahresbeitrag", False).First.BackColor = SystemColors.Window
			End If
			If tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVName", False).First.Text = "" Then
				tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVName", False).First.BackColor = Color.Red
				bFehler = True
			Else
				tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVName", False).First.BackColor = SystemColors.Window
			End If

			If bFehler = False Then
				' The comparison is on raw strings. "12,5" against a Tag of "12,50" therefore
				' counts as a change and asks for confirmation.
				If Not (CType(sender, Button).Name = "verein_neu") And strAlterBeitrag <> strNeuerBeitrag Then
					If MsgBox("Sie haben den Jahresbeitrag geändert. Durch das Speichern werden alle Mitgliedsbeiträge, die zuvor '" & strAlterBeitrag & " EUR' betrugen, auf '" & strNeuerBeitrag & " EUR' gesetzt." & vbNewLine & vbNewLine & "Sondermitglieder, deren Mitgliedsbeitrag vorher NICHT '" & strAlterBeitrag & " EUR' betrug, bleiben von diesem Vorgang unberührt und müssen im Falle einer gewünschten Änderung manuell bearbeitet werden." & vbNewLine & vbNewLine & "Möchten Sie den Jahresbeitrag wirklich verändern?", MsgBoxStyle.YesNo, "Achtung!") <> MsgBoxResult.Yes Then
						' Declining restores the old fee text and leaves without saving anything,
						' including a changed name.
						tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVJahresbeitrag", False).First.Text = strAlterBeitrag
						Exit Sub
					End If
				End If

				StartLoading("Speichern...")

				' The connection string is built from the imported global settings, and
				' Compress=true turns on protocol compression.
				Dim MyConnection As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
				MyConnection.Open()
				Dim MyCommand As MySqlCommand
				Dim intVID As Integer
				If CType(sender, Button).Name = "verein_neu" Then
					MyCommand = New MySqlCommand("INSERT INTO `verbaende` (id, name, jahresbeitrag, last_sync, signatur, absender) VALUES ('0', ?val2, ?val7, NOW(), ?val9, ?val10);", MyConnection)
				Else
					' The id is the text after the last underscore, so "verein_17" gives 17. A
					' non-numeric suffix throws and is reported by the Catch below.
					intVID = CType(sender, Button).Name.Split("_").Last
					' This runs for every edit, even when the fee is unchanged. In that case
					' members whose fee equals it get the same value and a new last_sync.
					MyCommand = New MySqlCommand("UPDATE `verbandsmitglieder` SET `beitrag` = ?neu, `last_sync` = NOW() WHERE `beitrag` = ?alt AND verband_id = ?vid;", MyConnection)
					' Decimal commas become points to match SQL notation, for example "12,50"
					' becomes "12.50"; the typed fee also loses its thousands points ("1.234,50").
					MyCommand.Parameters.AddWithValue("?neu", strNeuerBeitrag.Replace(".", "").Replace(",", "."))
					' The old fee gets only the comma-to-point conversion, so "12,50" is matched
					' as "12.50".
					MyCommand.Parameters.AddWithValue("?alt", strAlterBeitrag.Replace(",", "."))
					MyCommand.Parameters.AddWithValue("?vid", intVID)
					' The member update and the association update below run as separate commands
					' on the same connection, with no transaction around them.
					MyCommand.ExecuteNonQuery()
					' The variable is reused for the association row. Its id parameter is added
					' here, and the shared fields are added below.
					MyCommand = New MySqlCommand("UPDATE `verbaende` SET `name` = ?val2, `jahresbeitrag` = ?val7, `last_sync` = NOW(), `signatur` = ?val9, `absender` = ?val10 WHERE `id` = ?val1;", MyConnection)
					MyCommand.Parameters.AddWithValue("?val1", intVID)
				End If
				' These four parameters serve both the INSERT and the UPDATE, so both statements
				' must keep these placeholder names.
				MyCommand.Parameters.AddWithValue("?val2", tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVName", False).First.Text)
				' Same normalisation as the new member fee, so "2.000" is stored as "2000".
				MyCommand.Parameters.AddWithValue("?val7", tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVJahresbeitrag", False).First.Text.Replace(".", "").Replace(",", "."))
				MyCommand.Parameters.AddWithValue("?val9", tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVEmailsignatur", False).First.Text)
				MyCommand.Parameters.AddWithValue("?val10", tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVEmailabsender", False).First.Text)
				MyCommand.ExecuteNonQuery()
				MyConnection.Close()

				' This point is reached only after every statement has run and the connection is
				' closed.
				RefreshCombobox()

				If CType(sender, Button).Name = "verein_neu" Then
					SysInfo.AddMessage("Der Verband '" & tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVName", False).First.Text & "' wurde erfolgreich angelegt.", FehlerStatus.OK, "")
					Settings.SystemLogEntry("Verband '" & tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVName", False).First.Text & "' angelegt")
				Else
					SysInfo.AddMessage("Der Verband '" & tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVName", False).First.Text & "' wurde erfolgreich editiert.", FehlerStatus.OK, "")
					Settings.SystemLogEntry("Verband '" & tcVereine.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVName", False).First.Text & "' editiert")
				End If

				' The original sender and e are passed on, and afterwards the tab index captured
				' at the start is set again.
				VereineEditieren(sender, e)
				tcVereine.SelectedIndex = intVereinIndex
			End If
		Catch ex As Exception
			' Any exception, such as a missing control or a failed conversion, is reported as
			' FehlerStatus.Bug with its stack trace.
			SysInfo.AddMessage("Es ist ein Fehler in VereinSpeichern() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
		End Try
	End Sub
#End Region

#Region "Kontoverknüpfungen mit den Verbänden"
	''' <summary>
	''' A button Text of "Hinzufügen" adds an account. Any other text edits the account selected in
	''' the page's list box. The connection is created before the Try so that the outer Catch can
	''' close it.
	''' </summary>
	Private Sub KontoSpeichern(ByVal sender As Object, ByVal e As EventArgs)
		Dim MyConnection As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
		Try
			Dim intVereinIndex As Integer = tcVereine.SelectedIndex
			' The association id comes from the Tag of the button's parent control.
			Dim thisVerbandID As Integer = CType(sender, Button).Parent.Tag

			If CType(sender, Button).Text = "Hinzufügen" Then
				Dim editKonto As New frmKontoEditieren

				' Only an OK result writes anything. Cancelling returns without the connection
				' ever being opened.
				If editKonto.ShowDialog = Windows.Forms.DialogResult.OK Then
					Try
						StartLoading("Speichern...")
						MyConnection.Open()
						' All six fields are taken as typed in the dialog, with no checks at this
						' point.
						Dim MyCommand As MySqlCommand = New MySqlCommand("INSERT INTO konten (id, bank_konto, bank_institut, bank_inhaber, bank_blz, verband_id, bezeichnung, sepa_idnummer)VALUES (0, ?val1, ?val2, ?val3, ?val4, ?vid, ?val5, ?val6);", MyConnection)
						MyCommand.Parameters.AddWithValue("?vid", thisVerbandID)
						MyCommand.Parameters.AddWithValue("?val1", editKonto.txtKonto.Text)
						MyCommand.Parameters.AddWithValue("?val2", editKonto.txtBank.Text)
						MyCommand.Parameters.AddWithValue("?val3", editKonto.txtInhaber.Text)
						MyCommand.Parameters.AddWithValue("?val4", editKonto.txtBLZ.Text)
						MyCommand.Parameters.AddWithValue("?val5", editKonto.txtBezeichnung.Text)
						MyCommand.Parameters.AddWithValue("?val6", editKonto.txtGläubiger.Text)
						MyCommand.ExecuteNonQuery()
						SysInfo.AddMessage("Hinzufügen eines neuen Kontos erfolgreich!", FehlerStatus.OK, "")
						Settings.SystemLogEntry("Konto zu Verband '" & thisVerbandID & "' hinzugefügt")
						' Nothing is passed for sender and e because the refresh here does not
						' depend on the clicked button.
						VereineEditieren(Nothing, Nothing)
						tcVereine.SelectedIndex = intVereinIndex
					Catch ex As Exception
						SysInfo.AddMessage("Fehler beim Hinzufügen eines neuen Kontos!" & vbNewLine & ex.Message, FehlerStatus.Fehler, "")
					Finally
						MyConnection.Close()
					End Try
				End If
			Else
				Dim editKonto As New frmKontoEditieren
				' The list box named "Kontenliste" on the clicked button's tab page.
				Dim selectedIndex As Integer = CType(CType(sender, Button).Parent.Controls.Find("Kontenliste", True).First, ListBox).SelectedIndex
				' With no selection the method exits before any connection is opened.
				If selectedIndex = -1 Then Exit Sub
				Dim KID As Integer

				MyConnection.Open()
				' The row is found by position. The list index becomes the OFFSET in ascending id
				' order, so the third entry (index 2) skips two rows. The list must be filled in
				' that same order.
				Dim MyCommand As MySqlCommand = New MySqlCommand("SELECT * FROM konten WHERE verband_id = ?vid ORDER BY id ASC LIMIT 1 OFFSET ?offset", MyConnection)
				MyCommand.Parameters.AddWithValue("?vid", thisVerbandID)
				MyCommand.Parameters.AddWithValue("?offset", selectedIndex)
				Dim MyReader As MySqlDataReader = MyCommand.ExecuteReader
				' If no row matches, the Item reads below throw, and the outer Catch closes the
				' connection.
				MyReader.Read()
				editKonto.txtBank.Text = MyReader.Item("bank_institut")
				editKonto.txtBezeichnung.Text = MyReader.Item("bezeichnung")
				editKonto.txtBLZ.Text = MyReader.Item("bank_blz")
				editKonto.txtInhaber.Text = MyReader.Item("bank_inhaber")
				editKonto.txtKonto.Text = MyReader.Item("bank_konto")
				editKonto.txtGläubiger.Text = MyReader.Item("sepa_idnummer")
				' The UPDATE targets this id rather than the offset, so it hits the row that was
				' loaded into the dialog.
				KID = CType(MyReader.Item("id"), Integer)
				' The reader is closed before the dialog, because a MySqlConnection allows only
				' one open reader and the same connection runs the UPDATE.
				MyReader.Close()

				If editKonto.ShowDialog = Windows.Forms.DialogResult.OK Then
					Try
						Dim MyCommand2 As New MySqlCommand("UPDATE konten SET bank_konto = ?val1, bank_institut = ?val2, bank_inhaber = ?val3, bank_blz = ?val4, bezeichnung = ?val5, sepa_idnummer = ?val6 WHERE id = ?kid", MyConnection)
						MyCommand2.Parameters.AddWithValue("?kid", KID)
						MyCommand2.Parameters.AddWithValue("?val1", editKonto.txtKonto.Text)
						MyCommand2.Parameters.AddWithValue("?val2", editKonto.txtBank.Text)
						MyCommand2.Parameters.AddWithValue("?val3", editKonto.txtInhaber.Text)
						MyCommand2.Parameters.AddWithValue("?val4", editKonto.txtBLZ.Text)
						MyCommand2.Parameters.AddWithValue("?val5", editKonto.txtBezeichnung.Text)
						MyCommand2.Parameters.AddWithValue("?val6", editKonto.txtGläubiger.Text)
						MyCommand2.ExecuteNonQuery()
						SysInfo.AddMessage("Editieren des Kontos erfolgreich!", FehlerStatus.OK, "")
						Settings.SystemLogEntry("Konto '" & KID & "' editiert")
						VereineEditieren(Nothing, Nothing)
						tcVereine.SelectedIndex = intVereinIndex
					Catch ex As Exception
						SysInfo.AddMessage("Fehler beim Editieren des Kontos!" & vbNewLine & ex.Message, FehlerStatus.Fehler, "")
					Finally
						MyConnection.Close()
					End Try
				Else
					' A cancelled edit still closes the connection that was opened for the read.
					MyConnection.Close()
				End If
			End If
		Catch ex As Exception
			' Close is also reached when the connection was never opened, which ADO.NET
			' connections tolerate.
			MyConnection.Close()
			SysInfo.AddMessage("Es ist ein Fehler in KontoSpeichern() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
		End Try
	End Sub
#End Region

End Class
