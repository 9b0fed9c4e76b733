' Turns per-column filter boxes into BindingSource filter expressions for the bookings grid and
' the letter-history grid, loads the letter history from MySQL into a grid with two button
' columns, and jumps from a booking to its source entry in the group table. Each filter TextBox
' holds its grid column name in Tag, and the filter builders read those tags to name columns in
' the expression. Opening the letter history fills the table, sets blnDIChange back to True and
' calls UpdateViewWithFiltersBRIEFE. That method rebuilds one box per column, and
' RedrawFilterboxesBRIEFE then lines the boxes up under the columns, again on every grid scroll.
' Failures are passed to SysInfo.AddMessage instead of being rethrown.
Imports MySql.Data.MySqlClient
Imports System.Text

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

#Region "Methods"

    ''' <summary>
    ''' Each non-empty box in pnlFilters2 adds to the filter: its text is split on "&amp;" into
    ''' fragments that are ANDed, and each fragment is split on "|" into members that are ORed. For
    ''' example, Tag "betrag" with text "=5|&gt;10&amp;x" gives "(betrag = '5' OR betrag &gt; '10')
    ''' AND (CONVERT([betrag], 'System.String') LIKE '%x%')".
    ''' </summary>
    Private Sub DatensätzeFilternBUCHUNG()
        Try
            'Strings Zusammenbauen
            Dim strFilterString As New StringBuilder

            ' The loop casts every control in the panel to TextBox, so a control of any other type
            ' throws and ends up in the outer Catch.
            For Each ctlActual As TextBox In pnlFilters2.Controls
                If ctlActual.Text <> "" Then
                    Dim Fragmente() As String = ctlActual.Text.Split("&"c)

                    For Each Fragment As String In Fragmente
                        Dim Fragmentmitglieder() As String = Fragment.Split("|"c)

                        ' A fragment after the first, from this box or from any earlier box, is
                        ' joined with " AND ", so all boxes narrow the result together.
                        If strFilterString.ToString <> "" Then strFilterString.Append(" AND ")
                        strFilterString.Append("(")
                        For Each Fragmentmitglied As String In Fragmentmitglieder
                            ' " OR " is left out only when the builder is exactly "(" or ends in
                            ' "AND (", meaning the member is the first inside a new parenthesis.
                            If strFilterString.ToString.EndsWith("AND (") = False And strFilterString.ToString <> "(" Then strFilterString.Append(" OR ")
                            If Fragmentmitglied.Trim.StartsWith("!") Then
                                ' "!" gives a negated substring match, and rows whose column is
                                ' NULL also pass. Replace removes every "!" in the member, not
                                ' only the leading one. CONVERT to System.String lets LIKE work on
                                ' numeric and date columns.
                                strFilterString.Append("CONVERT([" & ctlActual.Tag & "], 'System.String') NOT LIKE '%" & Fragmentmitglied.Replace("!", "").Trim & "%' OR " & ctlActual.Tag & " IS NULL")
                            ElseIf Fragmentmitglied.Trim.StartsWith("=") Then
                                ' The "=", "<" and ">" forms compare against a quoted literal,
                                ' with every occurrence of the operator character removed. For
                                ' example, "<100" becomes "betrag < '100'".
                                strFilterString.Append(ctlActual.Tag & " = '" & Fragmentmitglied.Replace("=", "").Trim & "'")
                            ElseIf Fragmentmitglied.Trim.StartsWith("<") Then
                                strFilterString.Append(ctlActual.Tag & " < '" & Fragmentmitglied.Replace("<", "").Trim & "'")
                            ElseIf Fragmentmitglied.Trim.StartsWith(">") Then
                                strFilterString.Append(ctlActual.Tag & " > '" & Fragmentmitglied.Replace(">", "").Trim & "'")
                            ElseIf Fragmentmitglied.Trim = "" Then
                                ' An empty member, as in "a|" or a lone "|", becomes "true", so
                                ' the OR stays well-formed. "a|" therefore matches every row.
                                strFilterString.Append("true")
                            Else
                                ' Text with no prefix is a case-insensitive substring match on the
                                ' column's string form.
                                strFilterString.Append("CONVERT([" & ctlActual.Tag & "], 'System.String') LIKE '%" & Fragmentmitglied.Trim & "%'")
                            End If
                        Next
                        strFilterString.Append(")")
                    Next
                End If
            Next

            Try
                ' Setting Filter throws on an expression the DataView cannot parse or on an
                ' unknown column. The fallback "false" then hides all rows. An empty builder
                ' clears the filter, so all rows show.
                bsBuchung.Filter = strFilterString.ToString
            Catch Excp As Exception
                'Irgendwas ging schief...
                bsBuchung.Filter = "false"
            End Try

            Einfärben(Nothing, Nothing)

            'Datensätze Zählen
            lblDatensätze2.Text = "Datensätze gefiltert: " & dgBuchungen.RowCount

        Catch Excp As Exception
            ' Any other exception, such as from the cast above, is reported as a bug and leaves
            ' the previous filter in place.
            SysInfo.AddMessage("Es ist ein Fehler in DatensätzeFilternBUCHUNG() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & Excp.Message & vbNewLine & vbNewLine & Excp.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Context-menu handler that reads fremdschluessel from the first selected booking and switches
    ''' to the booking view. It then uses the prefix of strCurrentlySelected to find the owning
    ''' group and selects that group. With no selected row, SelectedRows(0) throws and the Catch
    ''' reports it.
    ''' </summary>
    Private Sub ZuEintragInGruppentabelleSpringen(sender As Object, e As System.EventArgs) Handles ZuDiesemEintragInGruppentabelleSpringenToolStripMenuItem.Click
        ' The connection is opened for this call only and closed on both the success path and the
        ' error path.
        Dim selectionCon As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            selectionCon.Open()

            ' CInt throws on a DBNull key, which aborts the jump before any view change.
            Dim intFremdschluessel As Integer = CInt(dgBuchungen.SelectedRows(0).Cells("fremdschluessel").Value)

            'Zur Buchungsansicht springen
            BuchungsAnsicht(btnBuchungsAnsicht, Nothing)

            ' Only the "verband" and "versicherung" prefixes trigger a lookup; with any other
            ' prefix, only the view and tab switches happen.
            If strCurrentlySelected.StartsWith("verband") Then
                ' When no member row matches, ExecuteScalar returns Nothing and CInt turns that
                ' into 0. The loop then looks for the tag "verband_0".
                Dim intVerbandID As Integer = CInt((New MySqlCommand("SELECT verband_id FROM verbandsmitglieder WHERE id = '" & intFremdschluessel & "'", selectionCon).ExecuteScalar))

                'Aktuelles Panel filtern
                For Each it As RibbonItem In cmbSelect.DropDownItems
                    ' Dropdown tags have the form "verband_<id>"; for example, id 7 matches
                    ' "verband_7". OnClick runs the same selection a user click would, the combo
                    ' text is set to match, and the search stops at the first hit.
                    If it.Tag = "verband_" & intVerbandID Then
                        CType(it, RibbonButton).OnClick(Nothing)
                        cmbSelect.Text = it.Text
                        Exit For
                    End If
                Next

                'Den Fremdschlüssel zum Ursprungseintrag suchen
                FilterID(intFremdschluessel, pnlFilters)

            ElseIf strCurrentlySelected.StartsWith("versicherung") Then
                ' Same lookup as the verband branch, against versicherungsnehmer, with tags of the
                ' form "versicherung_<id>".
                Dim intVersicherungID As Integer = CInt((New MySqlCommand("SELECT versicherungs_id FROM versicherungsnehmer WHERE id = '" & intFremdschluessel & "'", selectionCon).ExecuteScalar))

                'Aktuelles Panel filtern
                For Each it As RibbonItem In cmbSelect.DropDownItems
                    If it.Tag = "versicherung_" & intVersicherungID Then
                        CType(it, RibbonButton).OnClick(Nothing)
                        cmbSelect.Text = it.Text
                        Exit For
                    End If
                Next

                'Den Fremdschlüssel zum Ursprungseintrag suchen
                FilterID(intFremdschluessel, pnlFilters)
            End If

            'Auf die Startseite umschalten
            Ribbon1.ActiveTab = Ribbon1.Tabs(0)

            selectionCon.Close()
        Catch ex As Exception
            selectionCon.Close()
            SysInfo.AddMessage("Es ist ein Fehler in ZuEintragInGruppentabelleSpringen() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when buchungen_mandate holds at least one row with this mandate id and IBAN.
    ''' The caller passes its connection already open, and the function neither opens nor closes it.
    ''' The customer number is sent as a string parameter for mandat_id.
    ''' </summary>
    Private Function PrüfeObBereitsAbgebucht(kto As Banking.Konto, ByRef con As MySqlConnection) As Boolean
        Dim cmdCount As New MySqlCommand("SELECT COUNT(*) FROM buchungen_mandate WHERE mandat_id = @mandat_id AND iban = @iban", con)
        cmdCount.Parameters.AddWithValue("@mandat_id", CStr(kto.intKundennummer))
        cmdCount.Parameters.AddWithValue("@iban", kto.strKontonummer)
        Dim intCount As Integer = CInt(cmdCount.ExecuteScalar)

        If intCount > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each click flips between the letter grid and the main grid. pnlFilters4 follows dgBriefe,
    ''' pnlFilters and dgView take the opposite state, and the button's Checked mirrors the letter
    ''' grid.
    ''' </summary>
    Private Sub BriefeVerlauf(sender As System.Object, e As System.EventArgs) Handles btnBriefVerlauf.Click
        Dim selectionCon As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            dgBriefe.Visible = Not dgBriefe.Visible
            pnlFilters4.Visible = dgBriefe.Visible

            dgView.Visible = Not dgBriefe.Visible
            pnlFilters.Visible = Not dgBriefe.Visible

            btnBriefVerlauf.Checked = dgBriefe.Visible
            If dgBriefe.Visible Then
                ApplyPermissions(btnBriefVerlauf, False)

                StartLoading("Laden...")

                Dim lboxAdapter As MySqlDataAdapter
                Dim strSQL As String
                Dim lboxCommand As MySqlCommand
                selectionCon.Open()
                ' Newest letters come first. A stored empfaenger of 12 is shown as "12 Empfänger",
                ' so the column holds text rather than a number.
                strSQL = "SELECT id, datum, betreff, CONCAT(empfaenger, ' Empfänger') AS empfaenger, tabelle, filters, extension FROM briefhistory ORDER BY id DESC"

                lboxCommand = New MySqlCommand(strSQL, selectionCon)
                lboxAdapter = New MySqlDataAdapter(lboxCommand)

                Dim table As New DataTable
                lboxAdapter.Fill(table)

                ' The flag stays False while the grid is rebound and its columns are configured.
                ' It is set back to True just before UpdateViewWithFiltersBRIEFE, which rebuilds
                ' the filter boxes only while it is True.
                blnDIChange = False

                bsBriefe.DataSource = table
                ' Clearing the filter shows every loaded letter; the old filter boxes are replaced
                ' when the view is rebuilt below.
                bsBriefe.Filter = ""

                dgBriefe.DataSource = bsBriefe

                dgBriefe.Columns("id").HeaderText = "Briefnr."
                dgBriefe.Columns("id").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                dgBriefe.Columns("datum").HeaderText = "Datum"
                dgBriefe.Columns("datum").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                dgBriefe.Columns("betreff").HeaderText = "Betreff/Vorlage"
                dgBriefe.Columns("betreff").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                dgBriefe.Columns("empfaenger").HeaderText = "Empfänger"
                dgBriefe.Columns("empfaenger").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

                ' These three columns stay in the bound table but are hidden from the user.
                dgBriefe.Columns("filters").Visible = False
                dgBriefe.Columns("tabelle").Visible = False
                dgBriefe.Columns("extension").Visible = False
                ' The button columns are unbound and stay in the grid across reloads, so they are
                ' removed before being added again. On the first load they do not exist, and the
                ' exception from Remove is ignored. Without this, every opening would add another
                ' pair.
                Try
                    dgBriefe.Columns.Remove("empfängerliste")
                Catch
                End Try

                Try
                    dgBriefe.Columns.Remove("inhalt_anzeigen")
                Catch
                End Try

                ' UseColumnTextForButtonValue shows Text in every cell of the column. The two
                ' button columns are added after the data columns, so they appear last.
                Dim button As New DataGridViewButtonColumn()
                button.HeaderText = "Empfängerliste"
                button.Name = "empfängerliste"
                button.Text = "Empfänger anzeigen"
                button.UseColumnTextForButtonValue = True
                dgBriefe.Columns.Add(button)

                button = New DataGridViewButtonColumn()
                button.HeaderText = "Inhalt"
                button.Name = "inhalt_anzeigen"
                button.Text = "Inhalt anzeigen"
                button.UseColumnTextForButtonValue = True
                dgBriefe.Columns.Add(button)

                dgBriefe.AutoResizeColumns()
                dgBriefe.AutoResizeRows()

                blnDIChange = True
                UpdateViewWithFiltersBRIEFE()

                selectionCon.Close()

                EndLoading(FehlerStatus.Laden)
            Else
                ' Hiding the letter history hands control back to the main view's permission and
                ' filter setup.
                ApplyPermissions(Nothing, False)
                UpdateViewWithFieldsAndFilters()
            End If

        Catch ex As Exception
            selectionCon.Close()
            SysInfo.AddMessage("Es ist ein Fehler in BriefeVerlauf() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds one filter box per grid column, including the hidden and button columns. With seven
    ''' data columns and two buttons, that makes nine boxes. The panel is cleared first, so i runs
    ''' from 0 to ColumnCount - 1, and each box is tagged with the name of column i.
    ''' </summary>
    Private Sub UpdateViewWithFiltersBRIEFE()
        Try
            '**************************************************
            'Building new View
            '**************************************************
            If blnDIChange = True Then
                pnlFilters4.Controls.Clear()

                Dim intColumn As Integer = -1
                Dim ctlTb As TextBox = Nothing
                Dim i As Integer = 0
                While pnlFilters4.Controls.Count <> dgBriefe.ColumnCount
                    Dim ctlFilterTextbox As New TextBox
                    ' The starting position is only temporary; RedrawFilterboxesBRIEFE moves each
                    ' box under its column right after the loop.
                    ctlFilterTextbox.Left = dgBriefe.Width + i
                    ctlFilterTextbox.Top = 1
                    ctlFilterTextbox.Width = dgBriefe.Columns(i).Width
                    ctlFilterTextbox.Tag = dgBriefe.Columns(i).Name
                    ' Every keystroke in a box refilters the letter grid.
                    AddHandler ctlFilterTextbox.TextChanged, AddressOf DatensätzeFilternBRIEFE
                    pnlFilters4.Controls.Add(ctlFilterTextbox)

                    i = i + 1
                End While

                RedrawFilterboxesBRIEFE()
            End If

            'Datensätze Zählen
            lblDatensätze.Text = "Datensätze insgesamt: " & dgBriefe.RowCount
            ' Right after loading, both labels show the same count, since no filter text exists
            ' yet.
            lblDatensätze2.Text = "Datensätze gefiltert: " & dgBriefe.RowCount
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in UpdateViewWithFiltersBRIEFE() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Scans each pixel column across the grid at y = 3, inside the header row. Whenever the hit
    ''' column index changes, it moves the box with that column's name to ColumnX and gives it the
    ''' column's width. Row-header hits return -1 and are skipped, and hidden columns are never hit.
    ''' </summary>
    Private Sub RedrawFilterboxesBRIEFE() Handles dgBriefe.Scroll
        Try
            Dim DisplayedColumn As Integer = -1
            For i As Integer = 0 To dgBriefe.Width
                Dim hti As DataGridView.HitTestInfo = dgBriefe.HitTest(i, 3)
                If (DisplayedColumn = -1 Or DisplayedColumn <> hti.ColumnIndex) And hti.ColumnIndex <> -1 Then
                    Dim Name As String = dgBriefe.Columns(hti.ColumnIndex).Name
                    Dim found As Boolean = False
                    For Each ctlTB As TextBox In pnlFilters4.Controls
                        If ctlTB.Tag = Name Then
                            ctlTB.Left = hti.ColumnX
                            ctlTB.Width = dgBriefe.Columns(hti.ColumnIndex).Width
                            found = True
                        End If
                        ' Visible is set for each box the inner loop visits up to and including
                        ' the match, based on SpalteGezeigt for the column named in the box's tag.
                        ctlTB.Visible = SpalteGezeigt(dgBriefe, ctlTB.Tag) ' Mono: statt Displayed

                        If found Then Exit For
                    Next
                    DisplayedColumn = hti.ColumnIndex
                End If
            Next
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in RedrawFilterboxesBRIEFE() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same "&amp;"/"|" and prefix syntax as the bookings filter, applied to pnlFilters4
    ''' and bsBriefe. An expression that cannot be applied likewise falls back to "false", and only
    ''' the filtered count label is updated.
    ''' </summary>
    Private Sub DatensätzeFilternBRIEFE()
        Try
            'Strings Zusammenbauen
            Dim strFilterString As New StringBuilder

            For Each ctlActual As TextBox In pnlFilters4.Controls
                If ctlActual.Text <> "" Then
                    Dim Fragmente() As String = ctlActual.Text.Split("&"c)

                    For Each Fragment As String In Fragmente
                        Dim Fragmentmitglieder() As String = Fragment.Split("|"c)

                        If strFilterString.ToString <> "" Then strFilterString.Append(" AND ")
                        strFilterString.Append("(")
                        For Each Fragmentmitglied As String In Fragmentmitglieder
                            If strFilterString.ToString.EndsWith("AND (") = False And strFilterString.ToString <> "(" Then strFilterString.Append(" OR ")
                            If Fragmentmitglied.Trim.StartsWith("!") Then
                                strFilterString.Append("CONVERT([" & ctlActual.Tag & "], 'System.String') NOT LIKE '%" & Fragmentmitglied.Replace("!", "").Trim & "%' OR " & ctlActual.Tag & " IS NULL")
                            ElseIf Fragmentmitglied.Trim.StartsWith("=") Then
                                strFilterString.Append(ctlActual.Tag & " = '" & Fragmentmitglied.Replace("=", "").Trim & "'")
                            ElseIf Fragmentmitglied.Trim.StartsWith("<") Then
                                strFilterString.Append(ctlActual.Tag & " < '" & Fragmentmitglied.Replace("<", "").Trim & "'")
                            ElseIf Fragmentmitglied.Trim.StartsWith(">") Then
                                strFilterString.Append(ctlActual.Tag & " > '" & Fragmentmitglied.Replace(">", "").Trim & "'")
                            ElseIf Fragmentmitglied.Trim = "" Then
                                strFilterString.Append("true")
                            Else
                                strFilterString.Append("CONVERT([" & ctlActual.Tag & "], 'System.String') LIKE '%" & Fragmentmitglied.Trim & "%'")
                            End If
                        Next
                        strFilterString.Append(")")
                    Next
                End If
            Next

            Try
                bsBriefe.Filter = strFilterString.ToString
            Catch Excp As Exception
                'Irgendwas ging schief...
                bsBriefe.Filter = "false"
            End Try

            'Datensätze Zählen
            lblDatensätze2.Text = "Datensätze gefiltert: " & dgBriefe.RowCount

        Catch Excp As Exception
            SysInfo.AddMessage("Es ist ein Fehler in DatensätzeFilternEMAIL() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & Excp.Message & vbNewLine & vbNewLine & Excp.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

#End Region

End Class
