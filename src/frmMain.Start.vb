Imports MySql.Data.MySqlClient
Imports System.IO
Imports Microsoft.Office


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lowered while FakeLoad and ComboHandler replace the grid's data source and raised again once
    ''' binding is finished; after a failed table switch it stays lowered.
    ''' </summary>
    Private blnDIChange As Boolean

    ''' <summary>
    ''' Runs on Load in a fixed order: temp cleanup, database settings, self-update check, BIC list
    ''' sync, permissions, then the connected start or an error message. The network and database
    ''' stages each have their own Try, so one failing does not stop the next.
    ''' </summary>
    Private Sub StartUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "NOAH v" & My.Application.Info.Version.ToString

        Dim renderer As System.Windows.Forms.RibbonProfessionalRenderer = Ribbon1.Renderer
        renderer.ColorTable = New System.Windows.Forms.RibbonProfesionalRendererColorTableBlack()

        Dim tempDir As New IO.DirectoryInfo(My.Application.Info.DirectoryPath & "\temp")
        If tempDir.Exists Then
            For Each File As IO.FileInfo In tempDir.GetFiles
                ' Only IOException, such as a file still held open, is swallowed; that file stays
                ' and the loop goes on with the next one.
                Try
                    File.Delete()
                Catch ex As IOException

                End Try
            Next
        Else
            tempDir.Create()
        End If

        ' Removes the copy made just before the updater was last launched; FileInfo.CopyTo without
        ' overwrite fails when the target exists, so a leftover copy would stop the next update.
        Dim fi As New IO.FileInfo(My.Application.Info.DirectoryPath & "\noahupdater.exe")
        If fi.Exists Then
            fi.Delete()
        End If

        StartLoading("Laden...")

        ' Called with the five fields that every connection string in this class is built from, so
        ' it has to run before any connection is opened.
        LoadDatabaseSettings(sHost, sPort, sDatenbank, sUsername, sPasswort)

        ' Any failure here, from the download to a missing updater.exe, lands in the empty Catch
        ' and startup continues on the current version.
        Try
            LoadUpdatePath(strUpdateUrl)

            Dim updateresponse = ""

            ' Command() returns the whole argument string and Count() counts its characters, so
            ' any non-empty command line is searched and "-noupdate" anywhere in it skips the
            ' check.
            If Command().Count() > 0 Then
                updateresponse = Command().ToString
            End If

            If updateresponse.Contains("-noupdate") = False Then
                Dim myReq As New Net.WebClient
                Dim strResponse As String = myReq.DownloadString("https://" & strUpdateUrl & "/getfilelist.php?from=" & My.Application.Info.Version.ToString & "&noinc=true")
                Dim iVersionStart As Integer = strResponse.IndexOf("<to_version>")
                Dim iVersionEnde As Integer = strResponse.IndexOf("</to_version>")
                Dim strNewVersion As String = strResponse.Substring(iVersionStart + 12, iVersionEnde - iVersionStart - 12)
                ' Plain string inequality: any version other than the running one starts the
                ' update.
                If strNewVersion <> My.Application.Info.Version.ToString Then
                    MsgBox("Eine neue NOAH Version ist verfügbar. NOAH wird nun beendet. Der Updater wird NOAH aktualisieren und anschließend neu starten", MsgBoxStyle.Information, "NOAH Update")
                    Dim updater As New IO.FileInfo(My.Application.Info.DirectoryPath & "\updater.exe")
                    updater.CopyTo(My.Application.Info.DirectoryPath & "\noahupdater.exe")
                    ' The copy is started with the running version as its argument and without
                    ' waiting; the End that follows stops the whole process at once, so nothing
                    ' after it runs.
                    Shell(My.Application.Info.DirectoryPath & "\noahupdater.exe " & My.Application.Info.Version.ToString, AppWinStyle.NormalFocus, False)
                    End
                End If
            End If

        Catch ex As Exception

        End Try

        Dim myConn As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            StartLoading("Update BICs...")

            myConn.Open()
            ' No row gives Nothing and the 1970 date; a NULL value arrives as DBNull, whose
            ' conversion throws into the warning branch.
            Dim lastbicupdatecheck = CType(New MySqlCommand("SELECT CAST(`value` AS DATE) FROM `system_config` WHERE `name` = 'last_bic_update'", myConn).ExecuteScalar(), System.Nullable(Of Date))
            myConn.Close()

            Dim strUrl = "https://" & strUpdateUrl & "/getbiclist.php?lastupdate="
            If lastbicupdatecheck Is Nothing Then
                strUrl &= "1970-01-01"
            Else
                strUrl &= deDatumZuSQLDatum(CStr(lastbicupdatecheck.Value))
            End If

            Dim myReqBic As New Net.WebClient
            Dim strData As String = myReqBic.DownloadString(strUrl)

            Dim objBIC As New List(Of Banking.BLZBICMapping)

            Dim iBICLstStart As Integer = strData.IndexOf("<biclist>")
            Dim iBICLstEnde As Integer = strData.IndexOf("</biclist>")
            ' 9 is the length of "<biclist>"; parsing finishes before any write, so a parse error
            ' leaves bicliste and last_bic_update untouched.
            Dim strBICs As String = strData.Substring(iBICLstStart + 9, iBICLstEnde - iBICLstStart - 9)
            Dim iCount2 As Integer = 0
            ' iCount2 moves to the closing tag of each map found, so the next IndexOf starts past
            ' it and finds the following map; the loop leaves once no further <map> appears.
            While iCount2 < strBICs.Length
                Dim iTmpStart As Integer = strBICs.IndexOf("<map>", iCount2)
                If iTmpStart > -1 Then
                    Dim iTmpEnd As Integer = strBICs.IndexOf("</map>", iTmpStart)
                    Dim strMap = strBICs.Substring(iTmpStart + 5, iTmpEnd - iTmpStart - 5)
                    ' For "<blz>12345678</blz>" at position 0 the closing tag is at 13, giving
                    ' Substring(5, 8); a map without a field's tags makes Substring throw and
                    ' aborts the sync.
                    Dim strBLZ As String = strMap.Substring(strMap.IndexOf("<blz>") + 5, strMap.IndexOf("</blz>") - strMap.IndexOf("<blz>") - 5)
                    Dim strBIC As String = strMap.Substring(strMap.IndexOf("<bic>") + 5, strMap.IndexOf("</bic>") - strMap.IndexOf("<bic>") - 5)
                    Dim strCountry As String = strMap.Substring(strMap.IndexOf("<country>") + 9, strMap.IndexOf("</country>") - strMap.IndexOf("<country>") - 9)

                    Dim objTmpBIC As New Banking.BLZBICMapping
                    objTmpBIC.BIC = strBIC
                    objTmpBIC.BLZ = strBLZ
                    objTmpBIC.Country = strCountry

                    objBIC.Add(objTmpBIC)

                    iCount2 = iTmpEnd
                Else
                    Exit While
                End If
            End While

            myConn.Open()
            ' Each mapping is written with REPLACE INTO, so a row clashing with an existing one on
            ' a unique key is replaced rather than added twice.
            For i = 0 To objBIC.Count - 1
                ' Progress shows every 50 rows, from 0% at the first one; with 200 mappings, row
                ' 50 shows Floor(5000 / 200) = 25%.
                If i Mod 50 = 0 Then
                    StartLoading("Update BICs (" & CInt(Math.Floor(((i * 100) / objBIC.Count))) & "%)...")
                End If
                Dim MyCom3 = New MySqlCommand("REPLACE INTO bicliste (bankleitzahl, bic, country) VALUES (@val1, @val2, @val3)", myConn)
                MyCom3.Parameters.AddWithValue("@val1", objBIC(i).BLZ)
                MyCom3.Parameters.AddWithValue("@val2", objBIC(i).BIC)
                MyCom3.Parameters.AddWithValue("@val3", objBIC(i).Country)
                MyCom3.ExecuteNonQuery()
                Threading.Thread.Sleep(1)
                Application.DoEvents()
            Next
            ' The sync date is set with the database server's NOW() even when no mappings came
            ' back, so the next start sends this run's date.
            Dim MyCom2 = New MySqlCommand("REPLACE INTO system_config (name, value) VALUES ('last_bic_update', NOW())", myConn)
            MyCom2.ExecuteNonQuery()

            myConn.Close()

            If objBIC.Count > 0 Then
                SysInfo.AddMessage("Die BIC-Liste wurde erfolgreich aktualisiert.", FehlerStatus.OK, "")
            End If
        Catch ex As Exception
            myConn.Close()
            SysInfo.AddMessage("Es ist ein Fehler beim Update der BIC-Liste aufgetreten. Dies kann z.B. durch eine Störung der Internetverbindung verursacht werden. Sie können normal mit NOAH arbeiten. NOAH versucht beim nächsten Programmstart ein erneutes Update.", FehlerStatus.Warnung, "")
        End Try
        ' If LoadModuleSettings throws, blnPermissions keeps the value it had before, and the
        ' check below decides on that.
        Try
            'Berechtigungen auslesen
            blnPermissions = LoadModuleSettings()
        Catch ex As Exception

        End Try
        ApplyPermissions(Nothing, False)
        If blnPermissions(12) = True Then
            lblDB.Text = sDatenbank

            FakeLoad()

            Try
                myConn = New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
                myConn.Open()
                ' Counts update_texts rows stored under this computer's name; any count above zero
                ' posts a message with the action key "showupdatebox", and a failing query is
                ' ignored.
                Dim com = New MySqlCommand("SELECT COUNT(*) AS cnt FROM `update_texts` WHERE `name` = @name", myConn)
                com.Parameters.AddWithValue("@name", System.Environment.MachineName)
                Dim newupdates = CInt(com.ExecuteScalar())
                myConn.Close()

                If newupdates > 0 Then
                    SysInfo.AddMessage("NOAH wurde erfolgreich geupdated. Möchten Sie wissen, was es Neues gibt?", FehlerStatus.Update, "showupdatebox")
                End If
            Catch ex As Exception

            End Try

            RefreshCombobox()

            'Der Benutzer kann jetzt loslegen...
            panSelect.Enabled = True
            btnRefresh.Enabled = False
            EndLoading(FehlerStatus.Laden)
        Else
            lblDB.Text = "nicht verbunden"
            SysInfo.AddMessage("Es konnte keine Datenbankverbindung hergestellt werden, oder für diesen Computer sind keine Modulberechtigungen gesetzt. Bitte wenden Sie sich an die Administratoren, um die Zugangsdaten oder Berechtigungen gemäß Ihrer Lizenz erneut zu setzen.", FehlerStatus.Fehler, "")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds two menus from the database: cmbSelect gets every Verband, a separator, every
    ''' Versicherung, a separator and the mailing list, while btnVerschieben gets the Verbände
    ''' alone. Both are cleared first, so a repeated call replaces the entries.
    ''' </summary>
    Private Sub RefreshCombobox()
        Try
            cmbSelect.DropDownItems.Clear()
            btnVerschieben.DropDownItems.Clear()
            Dim myConn As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
            myConn.Open()

            Dim myCommand As MySqlCommand = New MySqlCommand("SELECT `id`, `name` FROM `verbaende` ORDER BY `name`", myConn)
            Dim reader As MySqlDataReader = myCommand.ExecuteReader()

            While (reader.Read())

                Dim btn As New RibbonButton
                btn.AltKey = Nothing
                btn.DropDownArrowSize = New Size(5, 3)
                btn.Image = My.Resources.Verbaende16x16
                btn.SmallImage = My.Resources.Verbaende16x16
                btn.Style = RibbonButtonStyle.Normal
                ' The tag form "type_id" is what ComboHandler splits on "_" to choose the query
                ' and its id.
                btn.Tag = "verband_" & reader("id")
                btn.Text = reader("name")
                btn.ToolTip = Nothing
                btn.ToolTipImage = Nothing
                btn.ToolTipTitle = Nothing
                cmbSelect.DropDownItems.Add(btn)
                AddHandler btn.Click, AddressOf ComboHandler

                'Verschieben
                Dim mnuItem As New ToolStripMenuItem
                mnuItem.Tag = "verband_" & reader("id")
                mnuItem.Text = reader("name")
                btnVerschieben.DropDownItems.Add(mnuItem)
                AddHandler mnuItem.Click, AddressOf MitgliedVerschieben
            End While
            ' Closed before the next command runs, since one MySqlConnection serves one open
            ' reader at a time.
            reader.Close()

            Dim sep_ As New RibbonSeparator
            sep_.AltKey = Nothing
            sep_.Image = Nothing
            sep_.Tag = Nothing
            sep_.Text = Nothing
            sep_.ToolTip = Nothing
            sep_.ToolTipImage = Nothing
            sep_.ToolTipTitle = Nothing
            cmbSelect.DropDownItems.Add(sep_)

            myCommand = New MySqlCommand("SELECT `id`, `name` FROM `versicherungen` ORDER BY `name`", myConn)
            reader = myCommand.ExecuteReader()

            While (reader.Read())

                Dim btn As New RibbonButton
                btn.AltKey = Nothing
                btn.DropDownArrowSize = New Size(5, 3)
                btn.Image = My.Resources.Versicherungen16x16
                btn.SmallImage = My.Resources.Versicherungen16x16
                btn.Style = RibbonButtonStyle.Normal
                btn.Tag = "versicherung_" & reader("id")
                btn.Text = reader("name")
                btn.ToolTip = Nothing
                btn.ToolTipImage = Nothing
                btn.ToolTipTitle = Nothing
                cmbSelect.DropDownItems.Add(btn)
                AddHandler btn.Click, AddressOf ComboHandler
            End While

            reader.Close()

            sep_ = New RibbonSeparator
            sep_.AltKey = Nothing
            sep_.Image = Nothing
            sep_.Tag = Nothing
            sep_.Text = Nothing
            sep_.ToolTip = Nothing
            sep_.ToolTipImage = Nothing
            sep_.ToolTipTitle = Nothing
            cmbSelect.DropDownItems.Add(sep_)

            Dim btn2 As New RibbonButton
            btn2.AltKey = Nothing
            btn2.DropDownArrowSize = New Size(5, 3)
            btn2.Image = My.Resources.Mailing16x16
            btn2.SmallImage = My.Resources.Mailing16x16
            btn2.Style = RibbonButtonStyle.Normal
            btn2.Tag = "mailingliste_1"
            btn2.Text = "Mailingliste"
            btn2.ToolTip = Nothing
            btn2.ToolTipImage = Nothing
            btn2.ToolTipTitle = Nothing
            cmbSelect.DropDownItems.Add(btn2)
            AddHandler btn2.Click, AddressOf ComboHandler
            myConn.Close()
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in RefreshCombobox() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Binds a single placeholder item so UpdateViewWithFieldsAndFilters runs against a bound,
    ''' visible grid and filter panel, then hides both again; the delete button goes off since no
    ''' real record is loaded.
    ''' </summary>
    Friend Sub FakeLoad()
        Try

            bsDatensatz.RemoveFilter()
            dgView.Visible = True
            pnlFilters.Visible = True
            blnDIChange = False
            bsDatensatz.Add("Hallo")
            dgView.DataSource = bsDatensatz
            blnDIChange = True
            UpdateViewWithFieldsAndFilters()
            dgView.Visible = False
            pnlFilters.Visible = False

            btnLöschen.Enabled = False

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in FakeLoad() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

End Class
