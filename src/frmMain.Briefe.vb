Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Text

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Briefe"

    ' Writes the letters in Word; its Status event reports that the letter is written.
    Private WithEvents objMSWord As New MSWord

    ''' <summary>
    ''' Wird ausgelöst, wenn im Menü 'Briefe' auf 'Einzelbrief' geklickt wird.
    ''' </summary>
    Private Sub Einzelbrief(sender As Object, e As EventArgs) Handles btnEinzelbrief.Click
        Try
            ' As for a single mail, the history filter "id=<id>;" lets "Empfänger anzeigen" show
            ' the recipient again.
            Dim liEmpfänger As New List(Of DataGridViewRow)
            liEmpfänger.Add(dgView.SelectedRows(0))
            BriefSchreiben(liEmpfänger, "id=" & dgView.SelectedRows(0).Cells("id").Value.ToString & ";" & vbNewLine)
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in Einzelbrief() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Wird ausgelöst, wenn im Menü 'Briefe' auf 'Serienbrief' geklickt wird: ein Brief an alle angezeigten Datensätze.
    ''' </summary>
    Private Sub Serienbrief(sender As Object, e As EventArgs) Handles btnSerienbrief.Click
        Try
            ' Records the main grid's active filters as one "column=text;" line each, as
            ' MassenEmail does for the mail history.
            Dim filters As New StringBuilder
            For Each tb As TextBox In pnlFilters.Controls
                If tb.Text = "" Then Continue For
                filters.AppendLine(tb.Tag & "=" & tb.Text & ";")
            Next
            BriefSchreiben(dgView.Rows.Cast(Of DataGridViewRow).ToList(), filters.ToString())
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in Serienbrief() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes one letter from the template last chosen in the templates panel (lblID3) to the given
    ''' rows, records it with its document in briefhistory, offers the notes and opens the letter
    ''' history.
    ''' </summary>
    Private Sub BriefSchreiben(ByVal liZeilen As List(Of DataGridViewRow), ByVal strFilters As String)
        Dim dbConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";default command timeout=3600;")
        dbConnection.Open()
        Dim dbCommand As New MySqlCommand("SELECT v.beschreibung, v.extension, b.file FROM `vorlagen` v JOIN `vorlagen_blobs` b ON b.vorlagen_id = v.id WHERE v.id = @id LIMIT 1;", dbConnection)
        dbCommand.Parameters.AddWithValue("@id", lblID3.Text)
        Dim dbReader As MySqlDataReader = dbCommand.ExecuteReader()
        If Not dbReader.Read Then
            dbReader.Close()
            dbConnection.Close()
            SysInfo.AddMessage("Bitte wählen Sie zuerst im Vorlagenmodul die Vorlage für den Brief aus.", FehlerStatus.Fehler, "")
            Exit Sub
        End If
        Dim strBetreff As String = dbReader("beschreibung").ToString
        Dim strExtension As String = dbReader("extension").ToString
        ' The template goes to a temporary file, as VorlageÖffnen does.
        Dim strVorlage As String = My.Application.Info.DirectoryPath & "\temp\tmp" & Format(GetNextFreeTempFileNumber(strExtension), "000") & "." & strExtension
        File.WriteAllBytes(strVorlage, CType(dbReader("file"), Byte()))
        dbReader.Close()

        Dim strBrief As String = BriefInWordErstellen(strVorlage, liZeilen, dbConnection)

        StartLoading("Speichern...")
        ' Inserting id 0 lets MySQL assign the next id, which LastInsertedId returns.
        dbCommand = New MySqlCommand("INSERT INTO briefhistory (`id`, `datum`, `betreff`, `empfaenger`, `tabelle`, `filters`, `extension`) VALUES ('0', NOW(), @betreff, @empfaenger, @tabelle, @filters, @extension)", dbConnection)
        dbCommand.Parameters.AddWithValue("@betreff", strBetreff)
        dbCommand.Parameters.AddWithValue("@empfaenger", liZeilen.Count)
        dbCommand.Parameters.AddWithValue("@tabelle", strCurrentlySelected)
        dbCommand.Parameters.AddWithValue("@filters", strFilters)
        dbCommand.Parameters.AddWithValue("@extension", strExtension)
        dbCommand.ExecuteNonQuery()
        Dim intBriefID As Long = dbCommand.LastInsertedId

        ' The written letter is kept so "Inhalt anzeigen" can open it again.
        dbCommand = New MySqlCommand("INSERT INTO briefhistory_blobs (`briefhistory_id`, `file`) VALUES (@id, @file)", dbConnection)
        dbCommand.Parameters.AddWithValue("@id", intBriefID)
        dbCommand.Parameters.AddWithValue("@file", File.ReadAllBytes(strBrief))
        dbCommand.ExecuteNonQuery()
        EndLoading(FehlerStatus.Laden)

        If blnPermissions(0) Then
            If MsgBox("NOAH kann nun zu jedem Empfänger eine Notiz zum Brief in der Gruppe 'gesendete Briefe' des Notizmoduls anlegen." & vbNewLine & "Möchten Sie dies tun?", MsgBoxStyle.YesNo, "Das Notizmodul ist aktiviert!") = MsgBoxResult.Yes Then
                ' Notes name the recipient by table code (1 member, 3 policyholder, 2 mailing
                ' list) and id, and the letter by "#BRIEF" plus the history id.
                Dim intTabelle As Integer = 2
                If strCurrentlySelected.StartsWith("verband") Then
                    intTabelle = 1
                ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                    intTabelle = 3
                End If
                For Each dgvRow As DataGridViewRow In liZeilen
                    dbCommand = New MySqlCommand("INSERT INTO notizen (`id`, `table`, `fremdschluessel`, `zeitpunkt`, `notiz`, `beschreibung`, `typ`) VALUES ('0', @table, @id, NOW(), @notiz, @beschreibung, '98')", dbConnection)
                    dbCommand.Parameters.AddWithValue("@table", intTabelle)
                    dbCommand.Parameters.AddWithValue("@id", dgvRow.Cells("id").Value.ToString)
                    dbCommand.Parameters.AddWithValue("@notiz", "#BRIEF" & intBriefID)
                    dbCommand.Parameters.AddWithValue("@beschreibung", strBetreff.Replace("€", "xxEUROxx"))
                    dbCommand.ExecuteNonQuery()
                Next
            End If
        End If
        dbConnection.Close()

        SysInfo.AddMessage("Brief an '" & liZeilen.Count & "' Empfänger erstellt.", FehlerStatus.OK, "")
        Settings.SystemLogEntry("Brief '" & strBetreff & "' an '" & liZeilen.Count & "' Empfänger erstellt")

        ' Everything else is hidden first, so the toggle in BriefeVerlauf shows and reloads the
        ' letter history with the new entry.
        pnlVorlagen.Visible = False
        btnVorlagen.Checked = False
        dgBuchungen.Visible = False
        pnlFilters2.Visible = False
        dgMailing.Visible = False
        pnlFilters3.Visible = False
        dgBriefe.Visible = False
        pnlFilters4.Visible = False
        BriefeVerlauf(btnBriefVerlauf, Nothing)
    End Sub

    ''' <summary>
    ''' Fills the template strVorlage once per row in Word while pnlWaitForWord is shown, shows the
    ''' result in Word and returns the path of the written letter (a temporary file).
    ''' </summary>
    Private Function BriefInWordErstellen(ByVal strVorlage As String, ByVal liZeilen As List(Of DataGridViewRow), ByVal dbConnection As MySqlConnection) As String
        ' The field vocabulary of the mail dialog (frmEmail.LadeFelderListe), each field's value
        ' taken from the row as a mail's placeholder would be.
        Dim liFeldnamen As New List(Of String)
        If strCurrentlySelected.StartsWith("verband") Then
            liFeldnamen.AddRange(strVerbandFelder)
        ElseIf strCurrentlySelected.StartsWith("versicherung") Then
            liFeldnamen.AddRange(strVersicherungFelder)
        Else
            liFeldnamen.AddRange(strMailingFelder)
        End If
        If blnPermissions(2) And Not strCurrentlySelected.StartsWith("mailingliste") Then
            liFeldnamen.Add("IBAN")
            liFeldnamen.Add("BIC")
        End If
        Dim liEmpfänger As New List(Of Dictionary(Of String, String))
        For Each dgvRow As DataGridViewRow In liZeilen
            Dim dicFelder As New Dictionary(Of String, String)
            For Each strFeld As String In liFeldnamen
                dicFelder(strFeld) = Mailing.ReplacePlaceHoldersInMessage("<" & strFeld & ">", dgvRow, dbConnection)
            Next
            liEmpfänger.Add(dicFelder)
        Next

        Dim strExtension As String = strVorlage.Split(".").Last
        Dim strBrief As String = My.Application.Info.DirectoryPath & "\temp\tmp" & Format(GetNextFreeTempFileNumber(strExtension), "000") & "." & strExtension

        ' Word works on its own thread; the window keeps painting the wait panel until Word
        ' reports the letter written.
        pnlWaitForWord.Visible = True
        pnlWaitForWord.BringToFront()
        pnlWaitForWord.Refresh()
        blnWaitForWord = True
        Dim tskWord As Task = Task.Run(Sub() objMSWord.BriefErstellen(strVorlage, strBrief, liEmpfänger))
        Do While blnWaitForWord And Not tskWord.IsCompleted
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        pnlWaitForWord.Visible = False
        ' Hands on an error raised in Word.
        tskWord.GetAwaiter().GetResult()

        MSWord.VorlagenVorschau(strBrief)
        Return strBrief
    End Function

    Private Sub WordGeladen() Handles objMSWord.Status
        blnWaitForWord = False
    End Sub

    ''' <summary>
    ''' Vorlagendatei zum Testen auswählen
    ''' </summary>
    Private Sub VorlageDurchsuchen(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Word-Dokumente und -Vorlagen (*.doc,*.docx,*.dot,*.dotx)|*.doc;*.docx;*.dot;*.dotx"

        If ofd.ShowDialog = DialogResult.OK Then
            txtBrowse.Text = ofd.FileName
        End If
    End Sub

    ''' <summary>
    ''' Füllt die Vorlagendatei aus txtBrowse mit den Feldern des ausgewählten Datensatzes und zeigt sie in Word; in die Datenbank wird nichts geschrieben.
    ''' </summary>
    Private Sub VorlageTesten(sender As Object, e As EventArgs) Handles btnTestTemplate.Click
        Try
            If Not File.Exists(txtBrowse.Text) Then
                SysInfo.AddMessage("Bitte wählen Sie zuerst eine Vorlagendatei aus.", FehlerStatus.Fehler, "")
                Exit Sub
            End If
            Dim liEmpfänger As New List(Of DataGridViewRow)
            liEmpfänger.Add(dgView.SelectedRows(0))
            Dim dbConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
            dbConnection.Open()
            BriefInWordErstellen(txtBrowse.Text, liEmpfänger, dbConnection)
            dbConnection.Close()
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in VorlageTesten() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Wird ausgelöst, wenn im Briefverlauf auf 'Empfänger anzeigen' oder 'Inhalt anzeigen' geklickt wird.
    ''' </summary>
    Private Sub FilterAnsichtUndInhaltAnsichtVonBriefverlauf(sender As Object, e As DataGridViewCellEventArgs) Handles dgBriefe.CellContentClick
        Try
            'Anzeige der Empfängerliste aktualisieren und dabei die gleichen Filter wie beim Schreiben anwenden
            If dgBriefe.Columns(e.ColumnIndex).Name = "empfängerliste" Then
                Dim strTabelle As String = dgBriefe.Rows(e.RowIndex).Cells("tabelle").Value
                Dim arrFilters() As String = dgBriefe.Rows(e.RowIndex).Cells("filters").Value.ToString.Split(";")

                If Not strTabelle = "" Then
                    dgBriefe.Visible = False
                    pnlFilters4.Visible = False
                    dgView.Visible = True
                    pnlFilters.Visible = True
                    btnBriefVerlauf.Checked = False
                    ApplyPermissions(Nothing, False)
                    ' The ribbon entry whose Tag is the stored table switches the view; the filter
                    ' texts are written after it.
                    For Each rbitem As RibbonItem In cmbSelect.DropDownItems
                        If rbitem.Tag = strTabelle Then
                            CType(rbitem, RibbonButton).OnClick(Nothing)
                            cmbSelect.Text = rbitem.Text
                            Exit For
                        End If
                    Next
                    UpdateViewWithFieldsAndFilters()
                    For Each txtControl As TextBox In pnlFilters.Controls
                        For Each strFilter As String In arrFilters
                            If txtControl.Tag = strFilter.Split("=").First.Trim Then
                                txtControl.Text = strFilter.Split("=").Last
                            End If
                        Next
                    Next
                End If
            ElseIf dgBriefe.Columns(e.ColumnIndex).Name = "inhalt_anzeigen" Then
                ' The stored letter goes to a temporary file of its extension and opens in Word.
                Dim dbConnection As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";default command timeout=3600;")
                dbConnection.Open()
                Dim dbCommand As New MySqlCommand("SELECT file FROM `briefhistory_blobs` WHERE `briefhistory_id` = @id LIMIT 1;", dbConnection)
                dbCommand.Parameters.AddWithValue("@id", dgBriefe.Rows(e.RowIndex).Cells("id").Value)
                Dim bytes As Object = dbCommand.ExecuteScalar()
                dbConnection.Close()
                If bytes IsNot Nothing Then
                    Dim strExtension As String = dgBriefe.Rows(e.RowIndex).Cells("extension").Value.ToString
                    Dim strDokument As String = My.Application.Info.DirectoryPath & "\temp\tmp" & Format(GetNextFreeTempFileNumber(strExtension), "000") & "." & strExtension
                    File.WriteAllBytes(strDokument, CType(bytes, Byte()))
                    MSWord.VorlagenVorschau(strDokument)
                End If
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in FilterAnsichtUndInhaltAnsichtVonBriefverlauf() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

#End Region

End Class
