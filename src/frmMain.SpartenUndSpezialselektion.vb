' Runs several actions of the main form that share its fields and helpers: a member lookup, upkeep
' of the sparten table, row colouring and reloading of the main grid, a multi-row special
' selection that ends as an id filter, a loading overlay, temp-file numbering, feedback mail and
' an info box. Each database action opens its own MySqlConnection built from the form's connection
' fields and closes it within the same method. The sparten list is always filled in id order, and
' the edit path depends on that order to turn a list index back into an id. Longer actions run
' between StartLoading and EndLoading, which show and hide ctlLoadControl through blnLoading,
' strLoadingScreen and fsLoadingScreen. Selections made by multiselect or by the selection dialog
' become an "=id|=id" text in the id filter box of pnlFilters.
Option Explicit On

Imports MySql.Data.MySqlClient
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter


#Region "Mitgliedersuche im JF Modus"

    ''' <summary>
    ''' Opens the member dialog and, on OK, copies the "id" cell of its first selected row into the
    ''' member number box, so OK is expected only when a row is selected.
    ''' </summary>
    Private Sub Mitgliedersuche(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSuche.Click

        Dim frm As New frmMitgliedID()
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtVMitgliedsnr.Text = CStr(frm.dgMitglieder.SelectedRows(0).Cells("id").Value)
        End If

    End Sub

#End Region

#Region "Vereinsspartenverwaltung (jeweils edit und add)"
    ''' <summary>
    ''' Switches the main area to the sparten panel and fills it from two tables on one connection,
    ''' closing the first reader before the second command runs because a connection holds one open
    ''' reader at a time.
    ''' </summary>
    Private Sub SpartenEditieren(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSparten.Click
        Dim MyConnection As MySqlConnection
        MyConnection = New MySql.Data.MySqlClient.MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            StartLoading("Laden...")
            ' Only pnlSparten stays visible; every other grid and filter panel of the main area is
            ' hidden.
            dgView.Visible = False
            pnlFilters.Visible = False
            pnlVersicherungen.Visible = False
            pnlVereine.Visible = False
            pnlSparten.Visible = True
            dgBuchungen.Visible = False
            pnlFilters2.Visible = False
            dgMailing.Visible = False
            pnlFilters3.Visible = False

            Me.ApplyPermissions(btnVereine, False)
            btnVereine.Checked = True
            btnVereine.Style = RibbonButtonStyle.Normal
            ' The list is filled in ascending id order, so list index n is the (n+1)-th sparte by
            ' id, which SparteSpeichern relies on when it edits.
            lstSparten.Items.Clear()
            'open a cursor
            Dim MyCommand As MySqlCommand
            Dim objReader As MySqlDataReader
            MyConnection.Open()


            MyCommand = New MySql.Data.MySqlClient.MySqlCommand("SELECT bezeichnung FROM sparten ORDER BY id ASC", MyConnection)

            objReader = MyCommand.ExecuteReader
            'Feld tag Boolean Integer String

            While objReader.Read()
                lstSparten.Items.Add(objReader.Item("bezeichnung"))
            End While
            objReader.Close()
            MyCommand = New MySql.Data.MySqlClient.MySqlCommand("SELECT * FROM spaltennamen", MyConnection)

            objReader = MyCommand.ExecuteReader
            'Feld tag Boolean Integer String

            While objReader.Read()
                ' The control name joins the verbandspalte and versicherungspalte values, so
                ' values "3" and "0" address txtSpalte30 and cmbSpalte30; if no control matches,
                ' First throws, and the catch closes the connection and reports it.
                pnlSparten.Controls.Find("txtSpalte" & objReader.Item("verbandspalte").ToString & objReader.Item("versicherungspalte").ToString, True).First.Text = objReader.Item("feld_bezeichnung").ToString
                ' Maps the stored type to the combo text: Integer to "ganze Zahl", Double to
                ' "Betrag", Boolean to "Ja/Nein", and String or varchar(255) to "Text"; any other
                ' type leaves the combo text unchanged.
                If objReader.Item("feld_typ").ToString = "Integer" Then
                    pnlSparten.Controls.Find("cmbSpalte" & objReader.Item("verbandspalte").ToString & objReader.Item("versicherungspalte").ToString, True).First.Text = "ganze Zahl"
                ElseIf objReader.Item("feld_typ").ToString = "Double" Then
                    pnlSparten.Controls.Find("cmbSpalte" & objReader.Item("verbandspalte").ToString & objReader.Item("versicherungspalte").ToString, True).First.Text = "Betrag"
                ElseIf objReader.Item("feld_typ").ToString = "Boolean" Then
                    pnlSparten.Controls.Find("cmbSpalte" & objReader.Item("verbandspalte").ToString & objReader.Item("versicherungspalte").ToString, True).First.Text = "Ja/Nein"
                ElseIf objReader.Item("feld_typ").ToString = "String" Or objReader.Item("feld_typ").ToString = "varchar(255)" Then
                    pnlSparten.Controls.Find("cmbSpalte" & objReader.Item("verbandspalte").ToString & objReader.Item("versicherungspalte").ToString, True).First.Text = "Text"

                End If
                ' The raw feld_typ goes into Tag for every row, including types that matched no
                ' combo text.
                pnlSparten.Controls.Find("cmbSpalte" & objReader.Item("verbandspalte").ToString & objReader.Item("versicherungspalte").ToString, True).First.Tag = objReader.Item("feld_typ").ToString

            End While
            objReader.Close()
            'close
            MyConnection.Close()

            EndLoading(FehlerStatus.Laden)
        Catch ex As Exception
            MyConnection.Close()
            SysInfo.AddMessage("Es ist ein Fehler in SpartenEditieren() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)

        End Try
    End Sub
    ''' <summary>
    ''' Handles both the add and the edit button and tells them apart only by the sender's text,
    ''' which must equal "Hinzufügen  " with two trailing spaces; any other text takes the edit
    ''' path.
    ''' </summary>
    Private Sub SparteSpeichern(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSparteEditieren.Click, btnSparteHinzufügen.Click
        'connect

        Dim MyConnection As MySqlConnection
        Dim MyCommand As MySqlCommand
        Dim objReader As MySqlDataReader
        MyConnection = New MySql.Data.MySqlClient.MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")

        If CType(sender, Button).Text = "Hinzufügen  " Then
            Dim frm As New frmSparteEditieren
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    StartLoading("Speichern...")
                    MyConnection.Open()
                    ' The id is passed as 0, so the stored id is left to the table's definition,
                    ' and the new row appears in the list wherever its id sorts.
                    Dim MyCommand2 As New MySqlCommand("INSERT INTO sparten (id, bezeichnung)VALUES (0, ?val1);", MyConnection)
                    MyCommand2.Parameters.AddWithValue("?val1", frm.txtBezeichnung.Text)
                    MyCommand2.ExecuteNonQuery()
                    SysInfo.AddMessage("Hinzufügen einer neuen Sparte erfolgreich!", FehlerStatus.OK)
                    SystemLogEntry("Neue Vereinssparte '" & frm.txtBezeichnung.Text & "' hinzugefügt hinzugefügt")
                Catch ex As Exception
                    SysInfo.AddMessage("Fehler beim Hinzufügen einer neuen Sparte!" & vbNewLine & ex.Message, FehlerStatus.Fehler)
                Finally
                    MyConnection.Close()
                End Try

            End If
        Else
            ' When nothing is selected, the method leaves before the dialog opens.
            If lstSparten.SelectedIndex = -1 Then Exit Sub
            Dim frm As New frmSparteEditieren
            ' Preloads the dialog with the selected name so the user edits the current text.
            frm.txtBezeichnung.Text = CType(lstSparten.SelectedItem, String)
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    StartLoading("Laden...")
                    MyConnection.Open()
                    Dim MyCommand2 As New MySqlCommand("UPDATE sparten SET bezeichnung = ?val1 WHERE id = ?val2", MyConnection)
                    MyCommand2.Parameters.AddWithValue("?val1", frm.txtBezeichnung.Text)
                    ' The id is read at the list position: index n is the (n+1)-th row in the same
                    ' ORDER BY id ASC order used to fill lstSparten, so ids with gaps still give
                    ' the selected row.
                    MyCommand = New MySqlCommand("SELECT id FROM sparten ORDER BY id ASC LIMIT 1 OFFSET ?offset", MyConnection)
                    MyCommand.Parameters.AddWithValue("?offset", lstSparten.SelectedIndex)
                    ' If the offset is past the last row, ExecuteScalar returns Nothing, which
                    ' CType turns into 0, so the UPDATE then targets id 0.
                    Dim intID As Integer = CType(MyCommand.ExecuteScalar, Integer)
                    MyCommand2.Parameters.AddWithValue("?val2", intID)
                    MyCommand2.ExecuteNonQuery()
                    SysInfo.AddMessage("Editieren der Sparte erfolgreich!", FehlerStatus.OK)
                    SystemLogEntry("Sparte '" & intID & "' editiert")
                Catch ex As Exception
                    SysInfo.AddMessage("Fehler beim Editieren der Sparte!" & vbNewLine & ex.Message, FehlerStatus.Fehler)
                Finally
                    MyConnection.Close()
                End Try
            End If
        End If

        ' The list is reloaded after every click, even when the dialog was cancelled or the save
        ' failed. A database error here is reported like the others.
        StartLoading("Laden...")
        ' Clearing before the query means a failed query leaves the list empty, with the error
        ' shown through SysInfo.
        lstSparten.Items.Clear()
        Try
            MyConnection.Open()
            MyCommand = New MySql.Data.MySqlClient.MySqlCommand("SELECT bezeichnung FROM sparten ORDER BY id ASC", MyConnection)

            objReader = MyCommand.ExecuteReader
            'Feld tag Boolean Integer String

            While objReader.Read()
                lstSparten.Items.Add(objReader.Item("bezeichnung"))
            End While


            MyConnection.Close()
            EndLoading(FehlerStatus.Laden)
        Catch ex As Exception
            MyConnection.Close()
            SysInfo.AddMessage("Es ist ein Fehler in SparteSpeichern() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try

    End Sub

#End Region

#Region "Einfärben und neuladen an seiner ID Position"

    ''' <summary>
    ''' Runs when a column header of dgView is clicked and recolours the rows, but only when the
    ''' current view is a verband or versicherung table.
    ''' </summary>
    Private Sub EinfärbenDGVIEW(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgView.ColumnHeaderMouseClick

        Try

            If strCurrentlySelected.StartsWith("verband") Or strCurrentlySelected.StartsWith("versicherung") Then
                'Einfärben
                For Each drwTemp As DataGridViewRow In dgView.Rows
                    Try
                        ' Rows whose aktiv value is 0 turn dark orange; if the cell is missing or
                        ' the comparison throws, the inner catch falls back to black, so one bad
                        ' row never stops the loop.
                        If drwTemp.Cells("aktiv").Value = 0 Then
                            drwTemp.DefaultCellStyle.ForeColor = Color.DarkOrange
                        Else
                            drwTemp.DefaultCellStyle.ForeColor = Color.Black
                        End If
                    Catch
                        drwTemp.DefaultCellStyle.ForeColor = Color.Black
                    End Try
                    drwTemp.DefaultCellStyle.BackColor = Color.White
                Next
                'Highlighting in der Selektion lösen:
                'ausgewählte reihe:
                If dgView.SelectedRows.Count > 0 Then
                    Try
                        ' Sets the selection colours cell by cell for the first selected row only,
                        ' keeping the orange text for inactive rows while selected; any error here
                        ' is swallowed by the empty catch.
                        If dgView.SelectedRows(0).Cells("aktiv").Value = 0 Then


                            For Each colTemp As DataGridViewColumn In dgView.Columns
                                dgView.SelectedRows(0).Cells(colTemp.Name).Style.SelectionForeColor = Color.DarkOrange
                                dgView.SelectedRows(0).Cells(colTemp.Name).Style.SelectionBackColor = Color.CadetBlue
                            Next
                        Else


                            For Each colTemp As DataGridViewColumn In dgView.Columns
                                dgView.SelectedRows(0).Cells(colTemp.Name).Style.SelectionForeColor = Color.White
                                dgView.SelectedRows(0).Cells(colTemp.Name).Style.SelectionBackColor = Color.CadetBlue
                            Next
                        End If
                    Catch
                    End Try
                End If


            End If

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in EinfärbenDGVIEW() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the current table by finding the dropdown item whose Tag equals strCurrentlySelected
    ''' and passing it to ComboHandler, then reselects the row that was selected before; nothing
    ''' happens when no table is chosen.
    ''' </summary>
    Private Sub TabelleNeuLaden(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        'beim reload die übergeordnete Zeile wählen bzw. soweit wie möglich
        If Not strCurrentlySelected.Equals("") Then
            'Bestimmen, wo ich mich in der Tabelle befinde

            Dim intSelected As Integer = 0
            If dgView.SelectedRows.Count > 0 Then
                ' intSelected stays 0 when no row is selected, and only a positive id is looked up
                ' again after the reload.
                intSelected = CType(dgView.SelectedRows(0).Cells("id").Value, Integer)
            End If

            'Tabelle neu laden
            For Each ritTemp As RibbonItem In cmbSelect.DropDownItems

                If ritTemp.Tag = strCurrentlySelected Then
                    ComboHandler(ritTemp, Nothing)

                    Exit For
                End If
            Next
            'erneutes selektieren der Reihe
            If intSelected > 0 Then
                GoToID(intSelected, dgView)
            End If
        End If

    End Sub

#End Region

#Region "Spezialselektion"

    Private Sub SpezialAuswahlMultiselect(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelektionMulti.Click
        Try
            ' Each click flips the checked state, and only the switch to checked changes the view:
            ' filters are disabled, the grid allows several rows, and the view is rebuilt.
            btnSpezialselektion.Checked = Not btnSpezialselektion.Checked
            If btnSpezialselektion.Checked Then
                'enable multiselect
                pnlFilters.Enabled = False
                dgView.MultiSelect = True
                btnSpezialselektion.Style = RibbonButtonStyle.Normal

                Me.ApplyPermissions(btnSpezialselektion, False)
                'currently the same like search... no difference whatsover
                UpdateViewWithFieldsAndFilters()
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in SpezialAuswahlMultiselect() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
    End Sub

    ''' <summary>
    ''' Asks what to do with the selection; Cancel leaves the multiselect mode as it is.
    ''' </summary>
    Private Sub SpezialAuswahlBeenden(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpezialselektion.Click
        Try
            If btnSpezialselektion.Checked Then
                'multiselectmodus deaktivieren und auswahl beibehalten
                Dim rslt As MsgBoxResult = MsgBox("Möchten Sie die getroffene Auswahl nun in eine gefilterte Ansicht übertragen?", MsgBoxStyle.YesNoCancel, "Selektionsmodus beenden")
                If rslt = MsgBoxResult.Yes Then
                    'Multiselect beenden und Selektion übertragen 
                    'auf Spezialselektions-Button anzeigen
                    btnSpezialselektion.Checked = False
                    btnSpezialselektion.CloseDropDown()
                    'auslesen der selektion -> anzeigen im spezialfilter
                    Dim strIDs As New System.Text.StringBuilder
                    ' The ids are read before MultiSelect is switched off below, since turning it
                    ' off would drop the extra selected rows.
                    For Each drwTemp As DataGridViewRow In dgView.SelectedRows
                        ' Ids are joined with "|" as exact matches, so rows 4, 7 and 9 give "=4|=7|=9|".
                        ' The Substring below drops the trailing pipe, giving "=4|=7|=9".
                        strIDs.Append("=" & drwTemp.Cells("id").Value & "|")
                    Next
                    ApplyPermissions(Nothing, False)
                    pnlFilters.Enabled = True
                    ' With no selected rows the filter text stays unchanged, which also keeps
                    ' Substring from getting a length of -1.
                    If strIDs.Length > 0 Then

                        For Each tbxTemp As TextBox In pnlFilters.Controls
                            If tbxTemp.Tag = "id" Then
                                ' Only the first text box tagged "id" in pnlFilters gets the list.
                                tbxTemp.Text = strIDs.ToString.Substring(0, strIDs.Length - 1)
                                Exit For
                            End If
                        Next
                    End If


                    dgView.MultiSelect = False
                    ' Selecting row 0 needs at least one row in dgView; with an empty grid this
                    ' throws and the outer catch reports it.
                    dgView.Rows.Item(0).Selected = True
                    btnSpezialselektion.Style = RibbonButtonStyle.DropDown

                ElseIf rslt = MsgBoxResult.No Then
                    'Einfach nur die Mehrfachauswahl deaktivieren und alle einfärben
                    btnSpezialselektion.Checked = False
                    btnSpezialselektion.CloseDropDown()
                    dgView.MultiSelect = False
                    pnlFilters.Enabled = True
                    dgView.Rows.Item(0).Selected = True
                    btnSpezialselektion.Style = RibbonButtonStyle.DropDown
                    ApplyPermissions(Nothing, False)
                End If


            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in SpezialAuswahlBeenden() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the ids from the selection dialog and puts them into the id filter the same way, but
    ''' it neither enables pnlFilters nor changes MultiSelect.
    ''' </summary>
    Private Sub SpezialAuswahlZusammenstellen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelektionSpezial.Click
        Dim frm As New frmSpezialselektion
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'auslesen der selektion -> anzeigen im spezialfilter
            Dim strIDs As New System.Text.StringBuilder
            For Each drwTemp As DataGridViewRow In frm.dgAuswahl.Rows
                ' Every row of dgAuswahl is taken, not just the selected ones, in the same "=a|=b|=c"
                ' form as the multiselect result.
                strIDs.Append("=" & drwTemp.Cells("id").Value & "|")
            Next

            ApplyPermissions(Nothing, False)

            ' An empty dialog grid leaves the filter text unchanged and avoids a Substring length
            ' of -1.
            If strIDs.Length > 0 Then
                For Each tbxTemp As TextBox In pnlFilters.Controls
                    If tbxTemp.Tag = "id" Then
                        tbxTemp.Text = strIDs.ToString.Substring(0, strIDs.Length - 1)
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub

#End Region

#Region "Rest"


    ''' <summary>
    ''' Puts ctlLoadControl in front with the given text and the Laden state; Left and Top sit 125
    ''' pixels left of and above the form's centre, so a 1000 by 800 form gives 375 and 275.
    ''' </summary>
    Friend Sub StartLoading(Optional ByVal strLoadText As String = "Laden...")
        'start the loading screen
        strLoadingScreen = strLoadText
        blnLoading = True
        fsLoadingScreen = FehlerStatus.Laden

        ctlLoadControl.Left = CType(Me.Width / 2 - 125, Integer)
        ctlLoadControl.Top = CType(Me.Height / 2 - 125, Integer)
        ctlLoadControl.BringToFront()
        ctlLoadControl.Visible = True
        'extra refresh -.- ?
        ctlLoadControl.Refresh()

    End Sub
    ''' <summary>
    ''' A Laden state hides the overlay at once; any other state is drawn first and held for one
    ''' second with Thread.Sleep, which blocks the UI thread during that time, before the flags are
    ''' reset and the overlay is hidden.
    ''' </summary>
    Friend Sub EndLoading(ByVal fsState As FehlerStatus)
        If fsState <> FehlerStatus.Laden Then
            blnLoading = True
            fsLoadingScreen = fsState

            ctlLoadControl.Refresh()

            System.Threading.Thread.Sleep(1000)
        End If
        blnLoading = False
        fsLoadingScreen = FehlerStatus.Laden
        ctlLoadControl.Visible = False
    End Sub

    ''' <summary>
    ''' Probes tmp001, tmp002 and so on in the temp folder and returns the first number with no
    ''' file, so with tmp001.pdf and tmp002.pdf present it returns 3; the file is not created, so
    ''' two calls before the caller creates one return the same number.
    ''' </summary>
    Friend Function GetNextFreeTempFileNumber(ByVal strExtension As String) As Integer
        'this algorithm is intended to start the numbers with 1
        Dim dirInfo As New DirectoryInfo(My.Application.Info.DirectoryPath & "\temp")


        Dim fiTemp As FileInfo
        Dim intTempFileNumber As Integer = 1
        ' The "000" format pads to three digits only; from 1000 on the name simply gets four
        ' digits, such as tmp1000.
        fiTemp = New FileInfo(My.Application.Info.DirectoryPath & "\temp\tmp" & Format(intTempFileNumber, "000") & "." & strExtension)
        Do While fiTemp.Exists
            intTempFileNumber += 1
            fiTemp = New FileInfo(My.Application.Info.DirectoryPath & "\temp\tmp" & Format(intTempFileNumber, "000") & "." & strExtension)
        Loop
        Return intTempFileNumber
    End Function
#End Region

#Region "Feedback und Info"

    ''' <summary>
    ''' Sends the dialog's message, address and name through Mailing.SendUserFeedback, with
    ''' CallBackProgressBar as the progress callback; the thank-you message and log entry follow
    ''' only if the send returns without throwing.
    ''' </summary>
    Private Sub FeedbackSenden(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFeedback.Click
        Dim frm As New frmFeedback
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                StartLoading("Senden...")
                Dim strMessage As String = frm.txtMessage.Text
                Dim strEmail As String = frm.txtEmailadresse.Text
                Dim strName As String = frm.txtName.Text
                Dim actProgress As Action(Of Single, String) = AddressOf CallBackProgressBar
                Mailing.SendUserFeedback(strMessage, strEmail, strName, actProgress)
                SysInfo.AddMessage("Vielen herzlichen Dank für das Senden von NOAH Feedback!", FehlerStatus.OK)
                SystemLogEntry("NOAH Feedback Email gesendet")
            Catch ex As Exception
                SysInfo.AddMessage("Es ist ein Fehler in FeedbackSenden() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shows a static info box whose only computed part is the assembly version from
    ''' My.Application.Info.
    ''' </summary>
    Private Sub NOAHInfo(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInfo.Click
        MsgBox("NOAH v" & My.Application.Info.Version.ToString & vbNewLine & vbNewLine _
              & "Vertrieben durch:" & vbNewLine _
              & "Beispielsoft GmbH, Musterverband Beispielland" & vbNewLine & vbNewLine _
              & "Entwicklung durch:" & vbNewLine _
              & "Beispielsoft GmbH: Max Mustermann, Erika Musterfrau" & vbNewLine & vbNewLine _
              & "KUNDENDIENST (Anwendungsfragen):" & vbNewLine _
              & "Musterverband Beispielland" & vbNewLine _
              & "Telefon: +49 (0)30 0000001" & vbNewLine & vbNewLine _
              & "KUNDENDIENST (nur Technik):" & vbNewLine _
              & "Beispielsoft GmbH; Max Mustermann" & vbNewLine _
              & "Telefon: +49 (0)170 0000002" & vbNewLine & vbNewLine _
              & "©2009 Beispielsoft GmbH", MsgBoxStyle.Information, "Info")
    End Sub

#End Region

End Class
