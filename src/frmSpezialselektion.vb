' Lets the user pick rows from either the `verbandsmitglieder` or the `versicherungsnehmer` table
' and collect them in a second grid. The choice of table, and which column names every handler
' uses, come from the prefix of `Globales.strCurrentlySelected`. Its last underscore-separated
' part is the id to filter on. On load, rows go into a DataTable behind `bsDatenbestand`, which
' `dgDatenbestand` shows, and `dgAuswahl` gets unbound columns with the same names. Adding copies
' selected rows over while skipping ids already present, removing deletes them, and `btnOK` is
' enabled only while `dgAuswahl` has rows. The filter box narrows `bsDatenbestand` through an
' escaped LIKE expression.
Imports MySql.Data.MySqlClient
Public Class frmSpezialselektion

#Region "Events"
    ''' <summary>
    ''' `StartLoading` runs first, and `EndLoading` is reached only when every query step succeeded;
    ''' any exception instead goes to `SysInfo` as a `Bug` message with its stack trace.
    ''' </summary>
    Private Sub DatenbestandLaden(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ------ Initialisierung
        frmMain.StartLoading("Laden...")

        ' ------ Verbindungsaufbau
        Dim strConnectionString As String = "Database=" + Globales.sDatenbank + ";Data Source=" + Globales.sHost + ";Port=" + Globales.sPort + ";User Id=" + Globales.sUsername + ";Password=" + Globales.sPasswort + ";Compress=true"
        ' The connection is closed explicitly in both the success path and the `Catch`, since no
        ' `Using` block owns it.
        Dim Verbindung As MySqlConnection = New MySqlConnection(strConnectionString)
        Try
            Verbindung.Open()

            ' Example: "verband_7" selects this branch and `Split("_"c).Last` yields "7"; with
            ' more underscores, as in "verband_a_12", only "12" is used.
            If Globales.strCurrentlySelected.StartsWith("verband") Then
                ' ------- Datenbestand für die Tabelle "verbandsmitglieder" laden
                Dim strVerbandID As String = Globales.strCurrentlySelected.Split("_"c).Last
                Dim Kommando As New MySqlCommand("SELECT `id`, `ort`, `name` FROM `verbandsmitglieder` WHERE `verband_id` = @id ORDER BY `id` ASC", Verbindung)
                Kommando.Parameters.AddWithValue("@id", strVerbandID)
                Dim DataAdapter As MySqlDataAdapter = New MySqlDataAdapter(Kommando)
                Dim DataTable As DataTable = New DataTable
                DataAdapter.Fill(DataTable)
                ' The table is bound through `bsDatenbestand` so `Filtern` can set its `Filter`;
                ' headers are renamed only after binding because the grid generates its columns
                ' from the DataTable then.
                Me.bsDatenbestand.DataSource = DataTable
                Me.dgDatenbestand.DataSource = Me.bsDatenbestand
                Me.dgDatenbestand.Columns("id").HeaderText = "Mitgliedsnr."
                Me.dgDatenbestand.Columns("ort").HeaderText = "Ort"
                Me.dgDatenbestand.Columns("name").HeaderText = "Name"

                ' `dgAuswahl` columns reuse the source column names so `Hinzufügen` can read
                ' `Cells("id")`, and the order here fixes the positional order of its `Rows.Add`
                ' values.
                dgAuswahl.Columns.Clear()
                dgAuswahl.Columns.Add("id", "Mitgliedsnr.")
                dgAuswahl.Columns.Add("ort", "Ort")
                dgAuswahl.Columns.Add("name", "Name")
            ElseIf Globales.strCurrentlySelected.StartsWith("versicherung") Then
                ' ------- Datenbestand für die Tabelle "versicherungsnehmer" laden
                Dim strVersicherungID As String = Globales.strCurrentlySelected.Split("_"c).Last
                ' `CONCAT` merges last and first name into one column aliased `vn_name` (last
                ' name, comma, space, first name), and the filter and copy code refer to that
                ' alias.
                Dim Kommando As New MySqlCommand("SELECT `id`, CONCAT(`vn_name`, ', ', `vn_vorname`) AS vn_name, `vn_ort`, `verwendungszweck` FROM `versicherungsnehmer` WHERE `versicherungs_id` = @id ORDER BY `id` ASC", Verbindung)
                Kommando.Parameters.AddWithValue("@id", strVersicherungID)
                Dim DataAdapter As MySqlDataAdapter = New MySqlDataAdapter(Kommando)
                Dim DataTable As DataTable = New DataTable
                DataAdapter.Fill(DataTable)
                Me.bsDatenbestand.DataSource = DataTable
                Me.dgDatenbestand.DataSource = Me.bsDatenbestand
                Me.dgDatenbestand.Columns("id").HeaderText = "Versicherungsnr."
                Me.dgDatenbestand.Columns("vn_ort").HeaderText = "VN Ort"
                Me.dgDatenbestand.Columns("vn_name").HeaderText = "VN Name"
                Me.dgDatenbestand.Columns("verwendungszweck").HeaderText = "Verwendungszweck"

                dgAuswahl.Columns.Clear()
                dgAuswahl.Columns.Add("id", "Mitgliedsnr.")
                dgAuswahl.Columns.Add("vn_ort", "VN Ort")
                dgAuswahl.Columns.Add("vn_name", "VN Name")
                dgAuswahl.Columns.Add("verwendungszweck", "Verwendungszweck")
            End If

            ' ------ Verbindungsabbau
            Verbindung.Close()

            frmMain.EndLoading(Globales.FehlerStatus.Laden)
        Catch ex As Exception
            Verbindung.Close()
            frmMain.SysInfo.AddMessage("Es ist ein Fehler in DatenbestandLaden() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, Globales.FehlerStatus.Bug, "")
        End Try
    End Sub

    Private Sub Hinzufügen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Each selected source row is compared by id against every row already in `dgAuswahl`.
        ' Adding the same selection twice therefore inserts nothing new.
        For Each Mitglied As DataGridViewRow In dgDatenbestand.SelectedRows
            Dim Enthalten As Boolean = False
            For Each Auswahlmitglied As DataGridViewRow In dgAuswahl.Rows
                If Auswahlmitglied.Cells("id").Value = Mitglied.Cells("id").Value Then
                    Enthalten = True : Exit For
                End If
            Next
            If Enthalten = False Then
                If Globales.strCurrentlySelected.StartsWith("verband") Then
                    ' The values are positional, so they must follow the column order created
                    ' during loading.
                    dgAuswahl.Rows.Add(Mitglied.Cells("id").Value, Mitglied.Cells("ort").Value, Mitglied.Cells("name").Value)
                Else
                    dgAuswahl.Rows.Add(Mitglied.Cells("id").Value, Mitglied.Cells("vn_ort").Value, Mitglied.Cells("vn_name").Value, Mitglied.Cells("verwendungszweck").Value)
                End If
            End If
        Next

        ' As in Entfernen, OK needs at least one row in the selection.
        btnOK.Enabled = Me.dgAuswahl.RowCount > 0
    End Sub

    Private Sub Entfernen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim selectedRow As DataGridViewRow
        For Each selectedRow In Me.dgAuswahl.SelectedRows
            Me.dgAuswahl.Rows.Remove(selectedRow)
        Next
        btnOK.Enabled = Me.dgAuswahl.RowCount > 0
    End Sub

    Private Sub Filtern(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilter.TextChanged
        ' The user's text is escaped first because it is spliced directly into the filter
        ' expression.
        Dim strFilter As String = FilterText(Me.txtFilter.Text)
        If Globales.strCurrentlySelected.StartsWith("verband") Then
            ' `CONVERT` to string lets the numeric id be matched with LIKE; the search is a
            ' substring match across all columns, e.g. "12" keeps ids 12, 112 and 120.
            bsDatenbestand.Filter = "CONVERT([id], 'System.String') LIKE '%" + strFilter + "%' OR CONVERT([name], 'System.String') LIKE '%" + strFilter + "%' OR CONVERT([ort], 'System.String') LIKE '%" + strFilter + "%'"
        Else
            bsDatenbestand.Filter = "CONVERT([id], 'System.String') LIKE '%" + strFilter + "%' OR CONVERT([vn_name], 'System.String') LIKE '%" + strFilter + "%' OR CONVERT([vn_ort], 'System.String') LIKE '%" + strFilter + "%' OR CONVERT([verwendungszweck], 'System.String') LIKE '%" + strFilter + "%'"
        End If
    End Sub
#End Region

    ' ------ Sonderzeichen für den LIKE-Ausdruck maskieren
    Private Function FilterText(ByVal strText As String) As String
        Dim sb As New System.Text.StringBuilder()
        ' `If(strText, "")` treats Nothing as empty text, which gives the pattern `'%%'`.
        For Each c As Char In If(strText, "")
            If c = "*"c OrElse c = "%"c OrElse c = "["c OrElse c = "]"c Then
                ' Wildcard and bracket characters are wrapped in brackets so they match literally,
                ' e.g. "50%" becomes "50[%]".
                sb.Append("[").Append(c).Append("]")
            ElseIf c = "'"c Then
                ' A single quote is doubled so the filter's string literal stays closed, e.g.
                ' "d'or" becomes "d''or".
                sb.Append("''")
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function

End Class
