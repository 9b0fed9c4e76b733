' Lets the user create saved view profiles and apply them to the main grid. Creating a profile
' builds a layout with every column visible in its natural order for one of three table types, and
' stores it through Settings.SaveTableSettings. It then reads back the newest sichtprofile row
' written by this machine and adds that row as the selected entry in lvSichtprofile. Applying a
' profile loads column visibility, column order, sort and filter text through
' Settings.LoadTableSettings, and pushes them onto dgView. It then rebuilds one filter TextBox per
' column in pnlFilters and reruns filtering and colouring, with blnDIChange held False until
' filtering has run.
Imports MySql.Data.MySqlClient
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements System.Windows.Forms.IMessageFilter

#Region "Variablen und Strukturen"

    Private Structure AnsichtProfil
        Dim intProfilID As Integer
        Dim strProfilName As String
    End Structure

    ''' <summary>
    ''' A list entry that carries the fields of its sichtprofile row, so a selected item holds the
    ''' whole profile without another query.
    ''' </summary>
    Private Class SichtProfil
        Inherits ListViewItem
        Public ID As Integer
        Public Station As String
        Public Tabellentyp As String
        Public SpaltenSichtbar As String
        Public SpaltenReihenfolge As String
        Public SpaltenFilter As String
        Public Sortierung As String
    End Class

    Private Structure Dokument
        Dim ID As Integer
        Dim Zeitpunkt As String
        Dim Extension As String
        Dim Beschreibung As String
        Dim Sekundärschlüssel As String
        Dim VN As Versicherungsnehmer
    End Structure

    Private Structure Filter
        Dim strFeldname As String
        Dim strFeldwert As String
    End Structure

    Private Structure Konto
        Dim intVerbandID As Integer
        Dim strBezeichnung As String
    End Structure

    Private Structure Versicherungsnehmer
        Dim VNummer As String
        Dim VNName As String
    End Structure

    Private Structure Zusatzspalte
        Dim intVerbandspalte As Integer
        Dim intVersicherungspalte As Integer
        Dim strFeldbezeichnung As String
        Dim strFeldtyp As String
    End Structure
#End Region


#Region "Profil Verwaltung"
    ''' <summary>
    ''' Does nothing unless the dialog returns OK. Any exception, including a failed reload of the
    ''' saved row, is only logged as a Bug message, and the connection is closed in Finally either
    ''' way.
    ''' </summary>
    Private Sub NeuesAnsichtsprofilAnlegen(sender As System.Object, e As System.EventArgs) Handles tsmiNeuesProfil.Click
        Dim frm As New frmNeuesAnsichtsprofil

        If frm.ShowDialog() = DialogResult.OK Then


            Dim DB As New MySqlConnection("Database=" & Globales.sDatenbank & ";Data Source=" & Globales.sHost & ";Port=" & Globales.sPort & ";User Id=" & Globales.sUsername & ";Password=" & Globales.sPasswort & ";Compress=true")
            Try
                ' These arrays start with two elements and are resized below to the field count of
                ' the chosen table type.
                Dim blnSichtSaved(1) As Boolean
                Dim intSortSaved(1) As Integer
                Dim strName As String = frm.txtProfilname.Text
                If strName = "" Then strName = "Neues Profil"
                Dim strSorting As String = ""
                Dim strTabellentyp As String = ""

                ' Index 0 is verband and 1 is versicherung; any other index, including -1 when
                ' nothing is selected, falls through to mailingliste. With 5 fields, visibility
                ' becomes all True and the order becomes 0,1,2,3,4.
                If frm.cmbProfiltyp.SelectedIndex = 0 Then 'Profil ist Verband
                    ReDim blnSichtSaved(Globales.strVerbandFelder.Count - 1)
                    ReDim intSortSaved(Globales.strVerbandFelder.Count - 1)
                    strTabellentyp = "verband"
                    For x As Integer = 0 To Globales.strVerbandFelder.Count - 1
                        blnSichtSaved(x) = True
                        intSortSaved(x) = x
                    Next
                ElseIf frm.cmbProfiltyp.SelectedIndex = 1 Then 'Profil ist Versicherung
                    ReDim blnSichtSaved(Globales.strVersicherungFelder.Count - 1)
                    ReDim intSortSaved(Globales.strVersicherungFelder.Count - 1)
                    strTabellentyp = "versicherung"
                    For x As Integer = 0 To Globales.strVersicherungFelder.Count - 1
                        blnSichtSaved(x) = True
                        intSortSaved(x) = x
                    Next
                Else 'Profil ist Mailingliste
                    ReDim blnSichtSaved(Globales.strMailingFelder.Count - 1)
                    ReDim intSortSaved(Globales.strMailingFelder.Count - 1)
                    strTabellentyp = "mailingliste"
                    For x As Integer = 0 To Globales.strMailingFelder.Count - 1
                        blnSichtSaved(x) = True
                        intSortSaved(x) = x
                    Next
                End If

                ' The format is column index, a hyphen, then a direction. AnsichtProfilAnwenden
                ' splits it on "-" and converts the first part, so "00-asc" means column 0
                ' ascending.
                strSorting = "00-asc"

                StartLoading("Speichern...")
                ' The empty string is the column filter, so a new profile starts without any
                ' filter text.
                Settings.SaveTableSettings(0, blnSichtSaved, intSortSaved, strSorting, "", strTabellentyp, strName)
                EndLoading(Globales.FehlerStatus.OK)

                'Erzeuge neues Item 
                DB.Open()
                ' The row to show is taken to be the one with the highest id whose originalstation
                ' is this machine's name, that is, the profile just saved.
                Dim command As New MySqlCommand("SELECT * FROM sichtprofile WHERE originalstation = @station ORDER BY id DESC LIMIT 1", DB)
                command.Parameters.AddWithValue("@station", System.Environment.MachineName)
                Dim dr As MySqlDataReader = command.ExecuteReader()
                If dr.Read Then
                    Dim NewS As New SichtProfil
                    NewS.Text = dr("profilname")
                    NewS.Name = dr("profilname")
                    NewS.ID = dr("id")
                    NewS.Station = dr("originalstation")
                    NewS.Tabellentyp = dr("tabellentyp")
                    NewS.SpaltenSichtbar = dr("spalten_sichtbar")
                    NewS.SpaltenReihenfolge = dr("spalten_reihenfolge")
                    NewS.SpaltenFilter = dr("spalten_filter")
                    NewS.Sortierung = dr("sortierung")

                    ' An unrecognised table type leaves the item's default image index.
                    If NewS.Tabellentyp = "verband" Then
                        NewS.ImageIndex = 0
                    ElseIf NewS.Tabellentyp = "versicherung" Then
                        NewS.ImageIndex = 1
                    ElseIf NewS.Tabellentyp = "mailingliste" Then
                        NewS.ImageIndex = 2
                    End If

                    ' The group is looked up by station name; if no group has that key, the
                    ' indexer returns Nothing and the item is added ungrouped.
                    NewS.Group = lvSichtprofile.Groups(dr("originalstation"))
                    lvSichtprofile.Items.Add(NewS)
                    NewS.Selected = True
                    lvSichtprofile.Focus()
                Else
                    ' Throwing here sends this case into the Catch below, so it is logged like any
                    ' other failure.
                    Throw New Exception("Das gespeicherte Profil konnte nicht wieder geladen werden")
                End If
            Catch ex As Exception
                SysInfo.AddMessage("Es ist ein Fehler in NeuesAnsichtsprofilAnlegen() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
            Finally
                DB.Close()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' This method has no Handles clause. The sender is expected to be a RibbonButton whose Tag
    ''' holds the profile id; any other sender, or a Tag that fails to convert, falls back to id 0.
    ''' </summary>
    Private Sub AnsichtProfilAnwenden(sender As Object, e As EventArgs)
        Dim intProfilID As Integer
        Try
            Dim rb As RibbonButton = sender
            intProfilID = rb.Tag
        Catch ex As Exception
            intProfilID = 0
        End Try
        Try
            Dim blnSichtSaved(1) As Boolean
            Dim intSortSaved(1) As Integer
            Dim strSorting As String = ""
            Dim strSpaltenfilter As String = ""

            Settings.LoadTableSettings(intProfilID, blnSichtSaved, intSortSaved, strSorting, strSpaltenfilter, True)

            ' For "03-desc", sorting(0) is "03", which converts to column 3, and sorting(1) is
            ' "desc".
            Dim sorting() As String = strSorting.Split("-")
            Dim spaltenfilter() As String = strSpaltenfilter.Split(";")
            Dim blnError As Boolean = False
            blnDIChange = False
            ' Each column gets its own Try. If the saved arrays are shorter than the grid, for
            ' example 8 entries for 10 columns, columns 8 and 9 fall back to visible at their
            ' natural position and blnError is set.
            For x As Integer = 0 To dgView.Columns.Count - 1
                Try
                    dgView.Columns(x).Visible = blnSichtSaved(x)
                    dgView.Columns(x).DisplayIndex = intSortSaved(x)
                    If Convert.ToInt32(sorting(0)) = x Then
                        ' Any direction other than "asc" sorts descending.
                        dgView.Sort(dgView.Columns(x), IIf(sorting(1) = "asc", System.ComponentModel.ListSortDirection.Ascending, System.ComponentModel.ListSortDirection.Descending))
                    End If
                Catch objE As Exception
                    dgView.Columns(x).Visible = True
                    dgView.Columns(x).DisplayIndex = x
                    blnError = True
                End Try
            Next
            ' Mono: the DisplayIndex setter does not shift the other columns (on a tie the lower
            ' index wins), so the order is set again position by position; a column that keeps the
            ' place is moved to the end.
            For d As Integer = 0 To dgView.Columns.Count - 1
                ' x is the column whose saved position is d. With intSortSaved = {2,0,1}, d = 0
                ' gives column 1, d = 1 gives column 2, and d = 2 gives column 0. After any
                ' per-column error this whole pass is skipped.
                Dim x As Integer = Array.IndexOf(intSortSaved, d)
                If blnError OrElse x < 0 OrElse x >= dgView.Columns.Count Then Continue For
                ' First throws if no column currently sits at position d. That exception reaches
                ' the outer Catch, which aborts the rest of the method and logs it as a Bug.
                Dim belegt As DataGridViewColumn = dgView.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DisplayIndex = d)
                dgView.Columns(x).DisplayIndex = d
                If dgView.Columns(x).DisplayIndex <> d Then belegt.DisplayIndex = dgView.Columns.Count
            Next


            ' Columns are sized to their content once and autosizing is then switched off, so the
            ' widths read below for the filter boxes stay fixed.
            dgView.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            dgView.AutoResizeColumnHeadersHeight()
            dgView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            dgBuchungen.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            If dgBuchungen.ColumnCount > 0 Then dgBuchungen.AutoResizeColumnHeadersHeight() ' Mono: ohne Spalten wäre die Kopfhöhe 0 und löst eine Ausnahme aus
            dgBuchungen.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

            'Neue Filter generieren
            pnlFilters.Controls.Clear()
            Dim firstFilter As Integer = -1
            Dim firstFilterBox As TextBox = Nothing
            Dim intOffset As Integer = 0

            ' After Clear, each pass adds the box for column intOffset. The box takes that
            ' column's width and name, and its Left starts at the grid's width plus the column
            ' index.
            Do Until pnlFilters.Controls.Count = dgView.ColumnCount
                Dim tbFilter As New TextBox
                tbFilter.Left = dgView.Width + intOffset
                tbFilter.Top = 1
                tbFilter.Width = dgView.Columns(intOffset).Width
                tbFilter.Tag = dgView.Columns(intOffset).Name
                ' Saved filters take the form "name=value;name=value". Names are matched trimmed
                ' and case-insensitively, and the first match wins. Only the first "=" separates
                ' name and value, so an exact-match filter "beitrag==80" keeps its "=80".
                For z = 0 To spaltenfilter.Length - 1
                    ' For "name=Meier" this gives {"name", "Meier"}.
                    Dim currfilter() As String = spaltenfilter(z).Split({"="c}, 2)
                    If currfilter(0).Trim.ToLower = tbFilter.Tag.ToString.ToLower Then
                        tbFilter.Text = currfilter(1)
                        Exit For
                    End If
                Next
                ' The handler is attached after the saved text is set, so restoring the text does
                ' not fire one filter run per box.
                AddHandler tbFilter.TextChanged, AddressOf DatensätzeFiltern
                pnlFilters.Controls.Add(tbFilter)
                intOffset += 1
            Loop

            RedrawFilterboxes()
            ' A single direct call applies all restored filters at once, while blnDIChange is
            ' still False.
            DatensätzeFiltern(Nothing, Nothing)
            blnDIChange = True
            EinfärbenDGVIEW(Nothing, Nothing)

            ' Only one warning is issued, however many columns fell back.
            If blnError Then
                SysInfo.AddMessage("Die gespeicherte Tabellensicht war teilweise fehlerhaft. Bitte überprüfen Sie ihr Ansichtprofile", Globales.FehlerStatus.Warnung, "")
            End If


            'Datensätze aktualisieren
            lblDatensätze.Text = "Datensätze insgesamt: " & dgView.Tag
            ' The total count comes from dgView.Tag; the filtered count is the row count left
            ' after the filter run above.
            lblDatensätze2.Text = "Datensätze gefiltert: " & dgView.RowCount

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in AnsichtProfilAnwenden() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try

    End Sub
#End Region

End Class
