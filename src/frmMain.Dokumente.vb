' Manages the documents attached to the record selected in dgView: a toggled panel lists them in
' groups, and the user can open, delete, import or scan documents. DokumenteHandler is the central
' loader. It builds one group per document category plus groups per insurance holder, then fills
' lvDokumente from two queries on `dokumente`. It stores the foreign key and table code in
' lblMitgliedID2 for the import and scan forms. Those forms, and deletion, call DokumentRefresh or
' DokumenteHandler afterwards to rebuild the list. Scanning disables the form and registers it as
' a message filter, and PreFilterMessage and EndingScan undo both when the scan source closes.
Imports System.Drawing
Imports System.Windows.Forms
Imports System
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Microsoft
Imports MySql.Data.MySqlClient
Imports Microsoft.Office.Interop
Imports System.UnauthorizedAccessException
Imports System.Net.Mail
Imports System.Text.RegularExpressions

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

    ''' <summary>
    ''' True while the form is registered as an application message filter and disabled for a TWAIN
    ''' scan. It guards against registering twice and lets EndingScan undo the state exactly once.
    ''' </summary>
    Private msgfilter As Boolean

#Region "Dokumentenverwaltung"
    ''' <summary>
    ''' Each call flips the panel's visibility, so the same handler both opens and closes the
    ''' document view. Data is only queried when the panel ends up visible, and it needs a selected
    ''' row in dgView for the verband, versicherung and mailingliste cases.
    ''' </summary>
    Private Sub DokumenteHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDokumente.Click, btnDokumenteAnsehen1.Click, btnDokumenteAnsehen2.Click, btnDokumenteAnsehen3.Click
        Dim conn As MySqlConnection = New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";Compress=true")
        Try
            ' Mono: die Einträge des vorigen Datensatzes gehen vor dem Aus-/Einblenden und vor den neuen Gruppen,
            ' sonst legt die Liste sie nach Gruppen aus, die es nicht mehr gibt (ListView.SetItemLocation).
            lvDokumente.Items.Clear()
            'Dokumentenaufsatz minmieren/maximieren
            pnlDokumente.Visible = Not pnlDokumente.Visible
            ' The grid and the filter panel are always shown in the opposite state to the document
            ' panel.
            dgView.Visible = Not pnlDokumente.Visible
            pnlFilters.Visible = Not pnlDokumente.Visible
            Me.btnDokumente.Checked = pnlDokumente.Visible
            ' Sizes the panel relative to the form: 18 pixels narrower and 176 pixels shorter.
            pnlDokumente.Size = New Point(Me.Width - 18, Me.Height - 176)
            If pnlDokumente.Visible Then
                ApplyPermissions(btnDokumente, False)
            Else
                ApplyPermissions(Nothing, False)
            End If

            ' For the versicherung case this later holds the selected row's id. That id names the
            ' group "vers" & i that decides which documents are shown.
            Dim i As Integer = 0

            'Dokumentenkategorien auslesen
            cmbKategorie.Items.Clear()
            lvDokumente.Groups.Clear()
            ' Groups are added in the order of sDokumentkategorien, so group index n belongs to
            ' document typ n + 1; the combo box gets the same strings so a group header can be
            ' selected in it.
            For Each Kategorie As String In sDokumentkategorien
                cmbKategorie.Items.Add(Kategorie)
                lvDokumente.Groups.Add(Kategorie, Kategorie)
            Next
            'Bereits bestehende Dokumente auslesen
            lblTitle2.Text = "Dokumente zu: "
            If pnlDokumente.Visible Then
                StartLoading("Laden...")
                conn.Open()
                Dim conn2 As MySqlConnection = New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";Compress=true")
                Dim rdr As MySqlDataReader
                Dim cmd As MySqlCommand
                Dim mitglied_id As String
                Dim tabId As String
                ' Each branch sets the table code stored with documents (1, 2 or 0) and the
                ' foreign key used by both document queries, and appends a display name to the
                ' title.
                If strCurrentlySelected.StartsWith("verband") Then
                    tabId = "1"
                    mitglied_id = dgView.SelectedRows(0).Cells("ID").Value.ToString
                    cmbKategorie.Enabled = True
                    Dim cmd2 As MySqlCommand = New MySqlCommand("SELECT `name` FROM `verbandsmitglieder` WHERE `id` = @id LIMIT 1", conn)
                    cmd2.Parameters.AddWithValue("@id", mitglied_id)
                    Dim rdr2 As MySqlDataReader = cmd2.ExecuteReader()
                    If rdr2.Read() Then
                        lblTitle2.Text += rdr2.Item("name")
                    Else
                        lblTitle2.Text &= "Unbekannt"
                    End If
                    rdr2.Close()
                ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                    tabId = "1"
                    ' For insurance rows the documents belong to the member in mitglied_id, while
                    ' the row's own id is the insurance holder used as the secondary key.
                    mitglied_id = dgView.SelectedRows(0).Cells("mitglied_id").Value.ToString
                    i = dgView.SelectedRows(0).Cells("id").Value
                    conn2.Open()
                    Dim cmdVn As MySqlCommand = New MySqlCommand("SELECT CONCAT(vn_name, ', ', vn_vorname) AS vn FROM versicherungsnehmer WHERE id = @id LIMIT 1", conn2)
                    cmdVn.Parameters.AddWithValue("@id", i)
                    Dim versNehmerName As String = cmdVn.ExecuteScalar
                    conn2.Close()
                    ' The Tag keeps the holder's group title so ImportiereDokument and the scan
                    ' dialog can offer it as the only category.
                    lvDokumente.Tag = "Versicherungsnr. " & i & " - " & versNehmerName
                    ' The group name "vers" & id is the key the second query matches exactly
                    ' to reuse this group.
                    lvDokumente.Groups.Add("vers" & i, "Versicherungsnr. " & i & " - " & versNehmerName)
                    cmbKategorie.Items.Add("Versicherungsnr. " & i & " - " & versNehmerName)
                    ' The category cannot be changed here, because documents of this view belong
                    ' to the single holder group.
                    cmbKategorie.Enabled = False
                    lblTitle2.Text += lvDokumente.Tag
                ElseIf strCurrentlySelected.StartsWith("mailingliste") Then
                    tabId = "2"
                    mitglied_id = dgView.SelectedRows(0).Cells("ID").Value.ToString
                    cmbKategorie.Enabled = True
                    Dim cmd2 As MySqlCommand = New MySqlCommand("SELECT `adresse` FROM `mailingliste` WHERE `id` = @id LIMIT 1", conn)
                    cmd2.Parameters.AddWithValue("@id", mitglied_id)
                    Dim rdr2 As MySqlDataReader = cmd2.ExecuteReader()
                    If rdr2.Read() Then
                        lblTitle2.Text += rdr2.Item("adresse")
                    Else
                        lblTitle2.Text &= "Unbekannt"
                    End If
                    rdr2.Close()
                Else
                    tabId = "0"
                    mitglied_id = "0"
                    lblTitle2.Text &= "Unbekannt"
                End If
                ' Text and Tag of this label carry the foreign key and table code to the import
                ' and scan forms.
                lblMitgliedID2.Text = mitglied_id
                lblMitgliedID2.Tag = tabId
                'Icons auslesen
                imgList.Images.Clear()
                ' Icons are rebuilt for every extension present in the whole table. Each is stored
                ' under "file_" & extension, the same key that list items use as ImageKey.
                cmd = New MySqlCommand("SELECT DISTINCT extension FROM `dokumente`", conn)
                rdr = cmd.ExecuteReader()
                While rdr.Read
                    Dim fi As New GetFiletypeIcon.SHFILEINFO
                    fi.szDisplayName = New String(vbNullChar, 260)
                    fi.szTypeName = New String(vbNullChar, 80)
                    Dim ret = GetFiletypeIcon.SHGetFileInfo("*." & rdr.Item("extension"), 0, fi, Marshal.SizeOf(fi), 272)
                    Dim ic As Icon = Icon.FromHandle(fi.hIcon)
                    imgList.Images.Add("file_" & rdr.Item("extension"), ic)
                End While
                rdr.Close()
                cmd = Nothing
                'Bereits bestehende Dokumente auslesen
                cmd = New MySqlCommand("SELECT id, zeitpunkt, extension, typ, beschreibung FROM `dokumente` WHERE `table` = @table AND `fremdschluessel` = @fremdschluessel AND sekundaerschluessel = 0 ORDER BY `zeitpunkt` DESC", conn)
                cmd.Parameters.AddWithValue("@table", tabId)
                cmd.Parameters.AddWithValue("@fremdschluessel", mitglied_id)
                rdr = cmd.ExecuteReader
                While rdr.Read
                    Dim item As ListViewItem = Nothing
                    ' typ 3 maps to Groups(2), the third category. A typ of 0 or less goes to the
                    ' last group: the "vers" group in the insurance case, otherwise the last
                    ' category.
                    If CInt(rdr.Item("typ")) > 0 Then
                        item = New ListViewItem(lvDokumente.Groups(CInt(rdr.Item("typ")) - 1))
                    Else
                        item = New ListViewItem(lvDokumente.Groups(lvDokumente.Groups.Count - 1))
                    End If
                    item.Name = "Beschreibung"
                    item.Text = rdr.Item("beschreibung")
                    item.Tag = rdr.Item("id")
                    item.ImageKey = "file_" & rdr.Item("extension")
                    Dim subitem As New ListViewItem.ListViewSubItem
                    ' The format ends in four spaces and three are cut off, so the date text keeps
                    ' one trailing space. The extension stored in the subitem Tag is later used
                    ' for the temp file name.
                    Dim pt As String = DateTime.Parse(rdr.Item("zeitpunkt")).ToString("dd.MMM.yyyy, HH:mm    ")
                    subitem.Name = "Datum"
                    subitem.Text = pt.Substring(0, pt.Length - 3)
                    subitem.Tag = rdr.Item("extension")
                    item.SubItems.Add(subitem)
                    ' For insurance records only items that landed in the holder's own group are
                    ' shown. For a member or mailing list entry every item is shown.
                    If strCurrentlySelected.StartsWith("verband") Or strCurrentlySelected.StartsWith("mail") Or (strCurrentlySelected.StartsWith("versicherung") And item.Group.Name.StartsWith("vers" & i)) Then
                        lvDokumente.Items.Add(item)
                    End If
                End While
                rdr.Close()
                'Dokumente von aus den anderen Schlüsseln auslesen
                cmd = New MySqlCommand("SELECT T1.id, T1.zeitpunkt, T1.extension, T1.typ, T1.beschreibung, T1.sekundaerschluessel, T2.vn_name, T2.vn_vorname FROM `dokumente` T1, versicherungsnehmer T2 WHERE T2.id = T1.sekundaerschluessel AND T1.table = @table AND T1.fremdschluessel = @fremdschluessel ORDER BY T2.vn_name ASC, T2.vn_vorname ASC, T1.zeitpunkt DESC", conn)
                cmd.Parameters.AddWithValue("@table", tabId)
                cmd.Parameters.AddWithValue("@fremdschluessel", mitglied_id)
                rdr = cmd.ExecuteReader
                While rdr.Read
                    Dim item As ListViewItem = Nothing
                    Dim grpExists As Boolean = False
                    ' Groups are looked up by the exact name "vers" & key, so each holder gets one
                    ' group no matter how many documents it has.
                    For j As Integer = 0 To lvDokumente.Groups.Count - 1
                        If lvDokumente.Groups(j).Name = "vers" & rdr.Item("sekundaerschluessel") Then
                            item = New ListViewItem(lvDokumente.Groups(j))
                            grpExists = True
                            Exit For
                        End If
                    Next
                    ' A new holder group also gets a matching combo entry, so WähleDokument can
                    ' select its header.
                    If Not grpExists Then
                        Dim versNehmerName As String = rdr.Item("vn_name")
                        ' The first name is appended only when it is not empty, giving "Name,
                        ' Vorname" or just "Name".
                        If rdr.Item("vn_vorname").ToString <> "" Then
                            versNehmerName &= ", " & rdr.Item("vn_vorname")
                        End If
                        Dim grp As ListViewGroup = lvDokumente.Groups.Add("vers" & rdr.Item("sekundaerschluessel"), "Versicherungsnr. " & rdr.Item("sekundaerschluessel") & " - " & versNehmerName)
                        cmbKategorie.Items.Add("Versicherungsnr. " & rdr.Item("sekundaerschluessel") & " - " & versNehmerName)
                        item = New ListViewItem(grp)
                    End If
                    item.Name = "Beschreibung"
                    item.Text = rdr.Item("beschreibung")
                    item.Tag = rdr.Item("id")
                    item.ImageKey = "file_" & rdr.Item("extension")
                    Dim subitem As New ListViewItem.ListViewSubItem
                    Dim pt As String = DateTime.Parse(rdr.Item("zeitpunkt")).ToString("dd.MMM.yyyy, HH:mm    ")
                    subitem.Name = "Datum"
                    subitem.Text = pt.Substring(0, pt.Length - 3)
                    subitem.Tag = rdr.Item("extension")
                    item.SubItems.Add(subitem)
                    ' Here only member records or the selected holder's exact group are filled.
                    ' Rows for mailing lists are read but not added.
                    If strCurrentlySelected.StartsWith("verband") Or (strCurrentlySelected.StartsWith("versicherung") And item.Group.Name = "vers" & i) Then
                        lvDokumente.Items.Add(item)
                    End If
                End While
                rdr.Close()
                conn.Close()
                ' Re-sorts the filled list in descending order, so the SQL ordering only fixes the
                ' order of insertion.
                lvDokumente.Sorting = SortOrder.Descending
                lvDokumente.Sort()
                ' The edit box stays disabled and empty until WähleDokument sees a selection.
                gbDokumente.Enabled = False
                dtpDokumenteDatum.ResetText()
                txtBeschreibung.Clear()
                cmbKategorie.ResetText()
                EndLoading(FehlerStatus.Laden)
            End If
        Catch ex As Exception
            ' Any failure, including a missing grid selection, ends here and is reported as a bug
            ' message.
            conn.Close()
            SysInfo.AddMessage("Es ist ein Fehler in DokumenteHandler() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub
    Private Sub DokumentRefresh()
        Try
            ' Hiding the panel first makes the toggle in DokumenteHandler reopen it, so the list
            ' is reloaded rather than closed.
            pnlDokumente.Visible = False
            DokumenteHandler(btnDokumente, Nothing)
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in DokumentRefresh() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub
    ''' <summary>
    ''' Prepares the import form's category list and hands it the key, the table code and
    ''' DokumentRefresh as the callback for reloading after import.
    ''' </summary>
    Private Sub ImportiereDokument(ByVal sender As Object, ByVal e As System.EventArgs) Handles AusDateiImportierenToolStripMenuItem.Click
        Try
            frmDokumentImportieren.cmbKategorie.Items.Clear()
            ' Member and mailing list views offer every group header. An insurance view offers
            ' only its holder title stored in lvDokumente.Tag.
            If strCurrentlySelected.StartsWith("verband") Or strCurrentlySelected.StartsWith("mail") Then
                For Each grp In lvDokumente.Groups
                    frmDokumentImportieren.cmbKategorie.Items.Add(grp.Header)
                Next
            Else
                frmDokumentImportieren.cmbKategorie.Items.Add(lvDokumente.Tag)
            End If
            frmDokumentImportieren.ShowUp(lblMitgliedID2.Text, lblMitgliedID2.Tag, AddressOf DokumentRefresh)
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in ImportiereDokument() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub
    ''' <summary>
    ''' Starts a TWAIN scan. The form is disabled and registered as message filter before Acquire,
    ''' so the scanner's window messages reach PreFilterMessage.
    ''' </summary>
    Private Sub ScanneDokument(ByVal sender As Object, ByVal e As System.EventArgs) Handles DirektscanTwainToolStripMenuItem.Click
        Try
            tw.Init(Me.Handle)
            tw.[Select]()
            If Not msgfilter Then
                Me.Enabled = False
                msgfilter = True
                Application.AddMessageFilter(Me)
            End If
            tw.Acquire()
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in ScanneDokument() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub
    ''' <summary>
    ''' Every application message is offered to the TWAIN library. Messages it does not recognise
    ''' return False and are processed normally; all others are consumed by returning True.
    ''' </summary>
    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        Dim cmd As TwainLib.TwainCommand = tw.PassMessage(m)
        If cmd = TwainLib.TwainCommand.[Not] Then Return False

        Select Case cmd
            ' Both close commands end the scan state before the source is closed.
            Case TwainLib.TwainCommand.CloseRequest
                EndingScan()
                tw.CloseSrc()
                Exit Select
            Case TwainLib.TwainCommand.CloseOk
                EndingScan()
                tw.CloseSrc()
                Exit Select
            Case TwainLib.TwainCommand.DeviceEvent
                Exit Select
            Case TwainLib.TwainCommand.TransferReady
                ' Pictures are taken before EndingScan and CloseSrc, so the form is enabled again
                ' before the preview dialogs open.
                Dim pics As ArrayList = tw.TransferPictures()
                EndingScan()
                tw.CloseSrc()

                picnumber = picnumber + 1

                ' Each transferred bitmap handle gets its own modal PicForm with the same key,
                ' table code, refresh callback and category list that the import form uses.
                For i As Integer = 0 To pics.Count - 1
                    Dim hbmp As IntPtr = DirectCast(pics(i), IntPtr)
                    Dim pf As New TwainGui.PicForm(hbmp, lblMitgliedID2.Text, lblMitgliedID2.Tag, AddressOf DokumentRefresh)
                    Dim pic As Integer = (i + 1)

                    pf.cmbKategorie.Items.Clear()
                    If strCurrentlySelected.StartsWith("verband") Or strCurrentlySelected.StartsWith("mail") Then
                        For Each grp In lvDokumente.Groups
                            pf.cmbKategorie.Items.Add(grp.Header)
                        Next
                    Else
                        pf.cmbKategorie.Items.Add(lvDokumente.Tag)
                    End If
                    pf.ShowDialog()
                Next
        End Select

        Return True
    End Function
    ''' <summary>
    ''' Undoes ScanneDokument's state. The msgfilter check makes a second call, such as close after
    ''' transfer, do nothing.
    ''' </summary>
    Private Sub EndingScan()
        If msgfilter Then
            Application.RemoveMessageFilter(Me)
            msgfilter = False
            Me.Enabled = True
            Me.Activate()
        End If
    End Sub
    ''' <summary>
    ''' Opens the selected document by writing its blob to a temp file and starting it with the
    ''' program associated with its extension.
    ''' </summary>
    Private Sub DokumentÖffnen(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDokumentvorschau.Click, lvDokumente.DoubleClick
        Try
            If lvDokumente.SelectedIndices.Count > 0 Then
                StartLoading("Laden...")

                ' The long command timeout, also set on the command, allows large blobs to be
                ' read.
                Dim conn As MySqlConnection = New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";default command timeout=3600;")
                conn.Open()
                Dim cmd As MySqlCommand = New MySqlCommand("SELECT file FROM `dokumente_blobs` WHERE `dokumente_id` = @id LIMIT 1;", conn)
                cmd.Parameters.AddWithValue("@id", lvDokumente.SelectedItems(0).Tag)
                cmd.CommandTimeout = 3600
                Dim rdr As MySqlDataReader = cmd.ExecuteReader
                If rdr.Read() Then
                    Try
                        ' Calling GetBytes with no buffer returns the field length, which sizes
                        ' the array for the second call that copies the data.
                        Dim fieldCount As Long = rdr.GetBytes(0, 0, Nothing, 0, Integer.MaxValue)
                        Dim fieldValue(fieldCount) As Byte
                        rdr.GetBytes(0, 0, fieldValue, 0, CType(fieldCount, Integer))
                        Dim nr As Integer = GetNextFreeTempFileNumber(lvDokumente.SelectedItems(0).SubItems(1).Tag)
                        ' The file name is built from the returned number padded to three digits,
                        ' for example 7 gives "tmp007" plus the extension kept in the date
                        ' subitem's Tag.
                        Dim fn As String = My.Application.Info.DirectoryPath & "\temp\tmp" & Format(nr, "000") & "." & lvDokumente.SelectedItems(0).SubItems(1).Tag
                        Dim fs As New FileStream(fn, FileMode.OpenOrCreate)
                        fs.Write(fieldValue, 0, CType(fieldCount, Integer))
                        fs.Close()
                        Process.Start(fn)
                    Catch ex As Exception
                        ' Read or write errors are reported as a load error rather than a bug, and
                        ' the connection is still closed below.
                        SysInfo.AddMessage("Fehler beim Laden des Dokumentes aus der Datenbank!", FehlerStatus.Fehler, "")
                    End Try
                End If
                conn.Close()
                EndLoading(FehlerStatus.Laden)
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in DokumentÖffnen() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills the edit box from the selected item. lblID2 receives the document id that
    ''' DokumentLöschen deletes.
    ''' </summary>
    Private Sub WähleDokument(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvDokumente.SelectedIndexChanged
        Try
            If lvDokumente.SelectedIndices.Count > 0 Then
                gbDokumente.Enabled = True
                txtBeschreibung.Text = lvDokumente.SelectedItems(0).Text
                dtpDokumenteDatum.Text = lvDokumente.SelectedItems(0).SubItems(1).Text
                ' Works because the combo box holds the same strings as the group headers, from
                ' both the category loop and the holder groups.
                cmbKategorie.SelectedItem = lvDokumente.SelectedItems(0).Group.Header
                lblID2.Text = lvDokumente.SelectedItems(0).Tag
                btnDokumentvorschau.ImageKey = lvDokumente.SelectedItems(0).ImageKey
            Else
                gbDokumente.Enabled = False
                dtpDokumenteDatum.ResetText()
                txtBeschreibung.Clear()
                cmbKategorie.ResetText()
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in WähleDokument() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the document whose id WähleDokument put in lblID2 after the user confirms. The
    ''' metadata row is deleted first, then its blob, and then the list is reloaded.
    ''' </summary>
    Private Sub DokumentLöschen(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDokumentLöschen.Click
        Try
            If MsgBox("Möchten Sie dieses Dokument wirklich dauerhaft löschen?", MsgBoxStyle.YesNo, "Achtung!") = MsgBoxResult.Yes Then
                StartLoading("Löschen...")
                Dim conn As MySqlConnection = New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";default command timeout=3600;")
                conn.Open()
                Dim cmdDel As MySqlCommand = New MySqlCommand("DELETE FROM `dokumente` WHERE `id` = @id;", conn)
                cmdDel.Parameters.AddWithValue("@id", lblID2.Text)
                cmdDel.ExecuteNonQuery()
                cmdDel = New MySqlCommand("DELETE FROM `dokumente_blobs` WHERE `dokumente_id` = @id;", conn)
                cmdDel.Parameters.AddWithValue("@id", lblID2.Text)
                cmdDel.ExecuteNonQuery()
                conn.Close()

                SysInfo.AddMessage("Das Dokument wurde erfolgreich gelöscht.", FehlerStatus.OK, "")
                Settings.SystemLogEntry("Dokument Nr.'" & lblID2.Text & "' gelöscht")
                ' Hiding the panel before calling the toggling handler makes it reload the list
                ' rather than close it.
                pnlDokumente.Visible = False
                DokumenteHandler(btnNotizen, e)
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in DokumentLöschen() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub
#End Region

End Class
