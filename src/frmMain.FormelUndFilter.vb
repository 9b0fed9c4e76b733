' Validates the fields of an insurance-type tab page, shows help text, and previews a premium
' formula by putting a test value in place of $G and evaluating it. DatensätzeFiltern turns the
' text boxes in pnlFilters into a row filter for bsDatensatz. Each box's Tag names the column.
' After filtering it recolors the grid, shows the row count and adjusts permissions. Other
' handlers select the row under the cursor before a context menu opens, jump from a member to its
' association, set an id filter and scroll to a row. The preview writes "N/A" into lbl7 when
' evaluation fails, and the validator rejects the formula in that case.
Imports System
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports NOAH.Globales
Imports dataGridView_Extensions.DataGridView_SortExtensions.ImprovedPropertySort
Imports System.ComponentModel
Imports NOAH.frmMain
Imports System.Text
Imports NOAH.Listen
Imports myRibbon_Extensions.EinfärbenVonTabs
Imports System.Security.Cryptography
Imports MySql.Data.MySqlClient

Partial Public Class frmMain
    Inherits Form
    Implements IMessageFilter

#Region "Modulbezogene Variablen"

    ''' <summary>
    ''' Validates the tab page whose index comes from the clicked button's Tag. Each empty or
    ''' invalid field is painted red and each valid one is reset to the window color, so all five
    ''' fields are checked instead of stopping at the first error. Returns True only when none
    ''' failed.
    ''' </summary>
    Private Function PrüfeVersicherungstypForm(ByRef sender As Object) As Boolean
        Dim blnError As Boolean = False

        ' Controls.Find with searchChildren False looks only at direct children of the tab page,
        ' and .First throws if no control is found.
        If tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVName", False).First.Text = "" Then
            tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVName", False).First.BackColor = Color.Red
            blnError = True
        Else
            tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVName", False).First.BackColor = SystemColors.Window
        End If

        If tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVGWert", False).First.Text = "" Then
            tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVGWert", False).First.BackColor = Color.Red
            blnError = True
        Else
            tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVGWert", False).First.BackColor = SystemColors.Window
        End If

        If tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVGEinheit", False).First.Text = "" Then
            tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVGEinheit", False).First.BackColor = Color.Red
            blnError = True
        Else
            tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVGEinheit", False).First.BackColor = SystemColors.Window
        End If

        ' The formula also counts as invalid when the preview label lbl7, searched recursively,
        ' reads "N/A", meaning FormelAktualisieren could not evaluate it.
        If tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVFormel", False).First.Text = "" Or _
           tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("lbl7", True).First.Text = "N/A" Then
            tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVFormel", False).First.BackColor = Color.Red
            blnError = True
        Else
            tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVFormel", False).First.BackColor = SystemColors.Window
        End If

        ' Or evaluates both sides, and IsNumeric on an empty string is False anyway, so an empty
        ' fee fails either way.
        If tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVVerwGeb", False).First.Text = "" Or _
           Not IsNumeric(tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVVerwGeb", False).First.Text) Then
            tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVVerwGeb", False).First.BackColor = Color.Red
            blnError = True
        Else
            tcVersicherungen.TabPages(CInt(CType(sender, Button).Tag)).Controls.Find("txtVVerwGeb", False).First.BackColor = SystemColors.Window
        End If

        ' blnError collects failures across all five checks.
        Return Not blnError
    End Function

    ''' <summary>
    ''' sender.Name is resolved by late binding. A sender named "btn1" gets the base-value and unit
    ''' help, and any other sender gets the formula help.
    ''' </summary>
    Private Sub ShowHelpMessage(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If sender.Name = "btn1" Then
                MsgBox("Geben Sie hier die Bezeichnung des zugrundeliegenden Objekts für die Beitragsgruppe an, und in welcher Einheit dieses gemessen wird. " & _
                       "Ist das Objekt selbst die Einheit (d.h. Sie möchten als Einheit lediglich 'Anzahl' verwenden), so tragen Sie bei Einheit '#' ein." & vbNewLine & vbNewLine & _
                       "Beispiel Pferdeversicherung (Grundobjekt: Anzahl der Pferde):" & vbNewLine & _
                       "Grundwertbezeichnung: 'Pferde', Einheit: '#'" & vbNewLine & vbNewLine & _
                       "Beispiel Musikinstrumenteversicherung (Grundobjekt: Instrumentwert in Euro):" & vbNewLine & _
                       "Grundwertbezeichnung: 'Instrumentwert', Einheit: 'Euro'")
            Else
                MsgBox("Geben Sie hier die Formel für die Berechnung des Beitrags aus der Anzahl der Objekte an. Verwenden Sie den Ausdruck '$G' als Variable für das Objekt. Desweiteren stehen die " & _
                       "Funktionen Round() (kaufmännisches Runden), Floor() (abrunden), und Ceiling (aufrunden) zur Verfügung." & vbNewLine & vbNewLine & _
                       "Beispiel Pferdeversicherung (Pro Pferd ist der Beitrag 300 Euro):" & vbNewLine & _
                       "Formel: '$G*300'" & vbNewLine & vbNewLine & _
                       "Beispiel Musikinstrumenteversicherung (pro angefangene 500 Euro Instrumentwert ist der Beitrag 7,15 Euro):" & vbNewLine & _
                       "Formel: 'ceiling($G/500)*7,15'" & vbNewLine & vbNewLine & _
                       "Sie können die Korrektheit der Formel in der unteren Box testen. Wählen Sie einfach einen Testwert aus (dieser ersetzt die Variable $G), das Ergebnis der " & _
                       "Berechnung (d.h. der Beitrag) wird sofort angezeigt.")
            End If
        Catch ex As Exception
            ' Failures are logged through SysInfo with status Bug rather than raised.
            SysInfo.AddMessage("Es ist ein Fehler in ShowHelpMessage() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the preview when the formula box or the test-value combo changes. The TextBox
    ''' sits directly on the tab page and the ComboBox one container deeper, hence Parent versus
    ''' Parent.Parent. Example: formula "$G*300", test value "2", unit "#" and base name "Pferde"
    ''' show "2 Pferde*300 = 600.00 €", with the decimal separator taken from the current culture.
    ''' </summary>
    Private Sub FormelAktualisieren(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The type is compared by its full name, so subclasses of TextBox or ComboBox do
            ' nothing here.
            If sender.GetType().ToString = "System.Windows.Forms.TextBox" Then
                Dim strEinheit As String
                ' With unit "#" the object itself is the unit, so the base value name is shown
                ' after the test value instead.
                If CType(sender, TextBox).Parent.Controls.Find("txtVGEinheit", False).First.Text = "#" Then
                    strEinheit = CType(sender, TextBox).Parent.Controls.Find("txtVGWert", False).First.Text
                Else
                    strEinheit = CType(sender, TextBox).Parent.Controls.Find("txtVGEinheit", False).First.Text
                End If

                ' The left side replaces $G with the test value plus unit for display. The value
                ' passed to AusdruckParsen replaces $G with the bare test value only, so the
                ' parser gets a purely numeric expression.
                CType(sender, TextBox).Parent.Controls.Find("lbl7", True).First.Text = _
                    CType(sender, TextBox).Parent.Controls.Find("txtVFormel", False).First.Text.Replace("$G", _
                    CType(sender, TextBox).Parent.Controls.Find("cmb1", True).First.Text + " " + strEinheit) & " = " & _
                    NOAH.Mathematisches.AusdruckParsen(CType(sender, TextBox).Parent.Controls.Find("txtVFormel", False).First.Text.Replace("$G", _
                    CType(sender, TextBox).Parent.Controls.Find("cmb1", True).First.Text)).ToString("0.00") & " €"
            ElseIf sender.GetType().ToString = "System.Windows.Forms.ComboBox" Then
                Dim strEinheit As String
                If CType(sender, ComboBox).Parent.Parent.Controls.Find("txtVGEinheit", False).First.Text = "#" Then
                    strEinheit = CType(sender, ComboBox).Parent.Parent.Controls.Find("txtVGWert", False).First.Text
                Else
                    strEinheit = CType(sender, ComboBox).Parent.Parent.Controls.Find("txtVGEinheit", False).First.Text
                End If

                CType(sender, ComboBox).Parent.Parent.Controls.Find("lbl7", True).First.Text = _
                    CType(sender, ComboBox).Parent.Parent.Controls.Find("txtVFormel", False).First.Text.Replace("$G", _
                    CType(sender, ComboBox).Parent.Parent.Controls.Find("cmb1", True).First.Text + " " + strEinheit) & " = " & _
                    NOAH.Mathematisches.AusdruckParsen(CType(sender, ComboBox).Parent.Parent.Controls.Find("txtVFormel", False).First.Text.Replace("$G", _
                    CType(sender, ComboBox).Parent.Parent.Controls.Find("cmb1", True).First.Text)).ToString("0.00") & " €"
            End If
        Catch ex As Exception
            ' Any exception, for example from an incomplete formula, sets the preview to "N/A".
            If sender.GetType().ToString = "System.Windows.Forms.TextBox" Then
                CType(sender, TextBox).Parent.Controls.Find("lbl7", True).First.Text = "N/A"
            ElseIf sender.GetType().ToString = "System.Windows.Forms.ComboBox" Then
                CType(sender, ComboBox).Parent.Controls.Find("lbl7", True).First.Text = "N/A"
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Within one box, "&amp;" separates terms that are joined by AND, and "|" separates
    ''' alternatives joined by OR inside one parenthesised group. Separate boxes are also joined by
    ''' AND. Example: Tag "name" with text "a|b&amp;!c" gives "(CONVERT([name], 'System.String')
    ''' LIKE '%a%' OR CONVERT([name], 'System.String') LIKE '%b%') AND (CONVERT([name],
    ''' 'System.String') NOT LIKE '%c%' OR name IS NULL)".
    ''' </summary>
    Private Sub DatensätzeFiltern(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim strBuilder As New Text.StringBuilder
            Dim Filter As String()
            Dim Filter2 As String()

            Dim txtTemp As TextBox

            ' The loop variable is typed TextBox, so every control in pnlFilters is cast to
            ' TextBox. Any other control type raises an exception, which the outer Catch logs.
            For Each txtTemp In pnlFilters.Controls
                If txtTemp.Text <> "" Then
                    ' For these boolean columns, 1 and 0 are rewritten to TRUE and FALSE in the
                    ' box itself, so the user sees the rewritten value.
                    If txtTemp.Tag = "aktiv" Or _
                       txtTemp.Tag = "email_aktiv" Or _
                       txtTemp.Tag = "vn_email_aktiv" Or _
                       txtTemp.Tag = "adresse_aktiv" Or _
                       txtTemp.Tag = "sonderbeitrag_nutzen" Then
                        If txtTemp.Text = "1" Then
                            txtTemp.Text = "TRUE"
                        ElseIf txtTemp.Text = "0" Then
                            txtTemp.Text = "FALSE"
                        End If
                    End If

                    Filter = txtTemp.Text.Split("&")

                    For Each item As String In Filter
                        Filter2 = item.Split("|")

                        ' " AND " is added only when the builder already holds text, so the first
                        ' group starts the expression with "(".
                        If strBuilder.ToString <> "" Then
                            strBuilder.Append(" AND ")
                        End If
                        strBuilder.Append("(")

                        For Each item2 As String In Filter2
                            ' " OR " is skipped right after a group's opening parenthesis,
                            ' detected by the buffer being just "(" or ending in "AND (". This way
                            ' it only separates alternatives inside a group.
                            If Not strBuilder.ToString.EndsWith("AND (") And Not strBuilder.ToString = "(" Then
                                strBuilder.Append(" OR ")
                            End If

                            ' LEER matches empty or null. !LEER matches non-empty and not null. A
                            ' leading ! negates a substring match and also lets nulls through. =,
                            ' < and > compare against a quoted literal. Plain text is a substring
                            ' LIKE on the column converted to string.
                            If item2.Trim.Equals("LEER") Then
                                strBuilder.Append("CONVERT([" & txtTemp.Tag & "], 'System.String') = '' OR " & txtTemp.Tag & " IS NULL")
                            ElseIf item2.Trim.Equals("!LEER") Then
                                strBuilder.Append("NOT CONVERT([" & txtTemp.Tag & "], 'System.String') = '' AND " & txtTemp.Tag & " IS NOT NULL")
                            ElseIf item2.Trim.StartsWith("!") Then
                                ' Replace removes every "!" in the term, not only the leading one.
                                ' The same holds for =, < and > below.
                                strBuilder.Append("CONVERT([" & txtTemp.Tag & "], 'System.String') NOT LIKE '%" & item2.Replace("!", "").Trim & "%' OR " & txtTemp.Tag & " IS NULL")
                            ElseIf item2.Trim.StartsWith("=") Then
                                strBuilder.Append(txtTemp.Tag & " = '" & item2.Replace("=", "").Trim & "'")
                            ElseIf item2.Trim.StartsWith("<") Then
                                strBuilder.Append(txtTemp.Tag & " < '" & item2.Replace("<", "").Trim & "'")
                            ElseIf item2.Trim.StartsWith(">") Then
                                strBuilder.Append(txtTemp.Tag & " > '" & item2.Replace(">", "").Trim & "'")
                            ElseIf item2.Trim = "" Then
                                strBuilder.Append("true")
                            Else
                                strBuilder.Append("CONVERT([" & txtTemp.Tag & "], 'System.String') LIKE '%" & item2.Trim & "%'")
                            End If
                        Next
                        strBuilder.Append(")")
                    Next
                End If
            Next

            ' If the binding source cannot parse the expression, it throws. Falling back to
            ' "false" then hides all rows instead of keeping the previous filter.
            Try
                bsDatensatz.Filter = strBuilder.ToString
            Catch ex As Exception
                bsDatensatz.Filter = "false"
            End Try

            ' Recoloring and the row count run after the filter is set because they depend on the
            ' rows now visible.
            EinfärbenDGVIEW(Nothing, Nothing)
            lblDatensätze2.Text = "Datensätze gefiltert: " & dgView.RowCount

            ' With no rows left, permissions are applied with btnNeu and True. Otherwise they are
            ' applied with Nothing and False.
            If dgView.RowCount = 0 Then
                ApplyPermissions(btnNeu, True)
            Else
                ApplyPermissions(Nothing, False)
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in DatensätzeFiltern() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shared by three context menus. Opening is cancelled when the cursor is not over a data row,
    ''' because headers and empty space give RowIndex -1. Otherwise that row is selected so the menu
    ''' commands act on it.
    ''' </summary>
    Private Sub RechtsklickSelektierenDGVIEW(ByVal sender As Object, ByVal e As CancelEventArgs) Handles menuVereine.Opening, menuVersicherungen.Opening, menuMailinglist.Opening
        Try
            ' Cursor.Position is in screen coordinates and must be converted to grid client
            ' coordinates before HitTest.
            Dim clientCoordinates As Point = dgView.PointToClient(Cursor.Position)
            Dim hti As Windows.Forms.DataGridView.HitTestInfo = dgView.HitTest(clientCoordinates.X, clientCoordinates.Y)

            If hti.RowIndex = -1 Then
                e.Cancel = True
            Else
                dgView.Rows(hti.RowIndex).Selected = True
            End If
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in RechtsklickSelektierenDGVIEW() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the association of the selected member, switches the view through the matching
    ''' cmbSelect entry, then puts the member id into the id filter box.
    ''' </summary>
    Private Sub MitgliedVonVersicherung(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem4.Click
        ' The connection is created outside Try so the Catch block can close it.
        Dim con As MySqlConnection = New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try
            StartLoading("Laden...")

            Dim intMitgliedID As Integer
            ' Requires a selected row with a mitglied_id cell. Without one, the exception is
            ' logged.
            intMitgliedID = CInt(dgView.SelectedRows(0).Cells("mitglied_id").Value)

            Dim cmd As MySqlCommand
            con.Open()
            cmd = New MySqlCommand("SELECT `verband_id` FROM `verbandsmitglieder` WHERE `id` = @id LIMIT 1;", con)
            cmd.Parameters.AddWithValue("@id", intMitgliedID.ToString)
            ' The Object from ExecuteScalar is converted implicitly. If no row matches, it returns
            ' Nothing, which becomes 0 and then matches no dropdown entry.
            Dim intVerbandID As Integer = cmd.ExecuteScalar
            con.Close()

            ' Entries are matched by Tag "verband_<id>". ComboHandler is called directly to load
            ' that view, and the combo text is set to show the choice.
            For Each itmTemp As RibbonItem In cmbSelect.DropDownItems
                If itmTemp.Tag = "verband_" & intVerbandID.ToString Then
                    ComboHandler(itmTemp, Nothing)
                    cmbSelect.Text = itmTemp.Text
                    Exit For
                End If
            Next

            ' The id box gets the bare number, which DatensätzeFiltern treats as a substring
            ' match, so 12 also matches 112. FilterID instead prefixes "=" for an exact match.
            For Each txtTemp As TextBox In pnlFilters.Controls
                If txtTemp.Tag = "id" Then
                    txtTemp.Text = intMitgliedID.ToString
                    Exit For
                End If
            Next
        Catch ex As Exception
            con.Close()
            SysInfo.AddMessage("Es ist ein Fehler in MitgliedVonVersicherung() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes "=&lt;id&gt;" into the first box tagged "id" in the given panel. DatensätzeFiltern
    ''' turns that into an exact comparison, such as "id = '42'".
    ''' </summary>
    Private Sub FilterID(ByVal intID As Integer, ByRef pnl As Panel)
        Try
            For Each txtTemp As TextBox In pnl.Controls
                If txtTemp.Tag = "id" Then
                    txtTemp.Text = "=" & intID.ToString
                    Exit For
                End If
            Next
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in FilterID() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub


    ''' <summary>
    ''' Selects the first row whose id equals intID and scrolls it to the top of the visible area.
    ''' If no row matches, the selection and scroll position stay unchanged.
    ''' </summary>
    Private Sub GoToID(ByVal intID As Integer, ByRef dgv As DataGridView)
        Try
            'Zur Zeile mit der ID springen.
            For Each myRow As DataGridViewRow In dgv.Rows
                ' The cell value is compared with the integer by late binding, so a row whose id
                ' cell holds a non-numeric value throws, and the error is logged.
                If myRow.Cells("id").Value = intID Then
                    myRow.Selected = True
                    dgv.FirstDisplayedScrollingRowIndex = myRow.Index
                    Exit For
                End If
            Next
        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in GoToID() aufgetreten. Fehlerbeschreibung:" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    ''' <summary>
    ''' The special contribution amount can be edited only while the checkbox is ticked.
    ''' </summary>
    Private Sub SonderbeitragAnAus(ByVal sender As Object, ByVal e As EventArgs) Handles chkSonderbeitrag.CheckedChanged
        txtSonderbeitrag.Enabled = chkSonderbeitrag.Checked
    End Sub

#End Region

End Class
