' Lets the user view, edit and delete the view profiles stored in the MySQL table sichtprofile,
' from a panel that replaces the data grid on the main form. SichtprofileVerwalten swaps the grid
' for the panel and loads every profile into lvSichtprofile, grouped by station. Selecting a
' profile decodes its visibility, order, filter and sort strings into lvSPFelder, cmbFelder and
' cmbSortDir, where the move and filter buttons edit them. SichtprofilSpeichern encodes those
' controls back, saves them through Settings.SaveTableSettings, reloads the list and reselects the
' profile. Clicking btnSichten while it is checked restores the grid.
Imports MySql.Data.MySqlClient
Imports System.Collections.Generic
Imports System.Linq
Imports Microsoft.Office.Interop

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

#Region "Contextmenü Methoden für Ansichtsprofilverwaltung (Tag = Callback)"


    ''' <summary>
    ''' Switches the form into profile management and rebuilds lvSichtprofile from the database;
    ''' SichtprofilSpeichern also calls it, with Nothing arguments, to reload after saving.
    ''' </summary>
    Private Sub SichtprofileVerwalten(sender As Object, e As EventArgs) Handles btnSichtProfile.Click

        Dim MySqlCon As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try

            ' gbAnsichtsprofil stays disabled until a profile is selected, when
            ' SichtprofilZumEditierenAuswählen enables it again.
            StartLoading("Laden...")

            gbAnsichtsprofil.Enabled = False

            dgView.Visible = False
            pnlFilters.Visible = False
            pnlSichtprofile.Visible = True
            ' Leaves btnSichten checked and as a normal button; SichtprofilverwaltungDeaktivieren
            ' tests that checked state to know the panel is open.
            ApplyPermissions(btnSichten, False)
            btnSichten.Checked = True
            btnSichten.Style = RibbonButtonStyle.Normal

            ' Both collections are cleared first so a reload after saving does not duplicate
            ' groups or items.
            lvSichtprofile.Groups.Clear()
            lvSichtprofile.Items.Clear()

            MySqlCon.Open()

            ' Groups are created first, each using the station as both key and header, so the
            ' second query can attach every profile to its group by key.
            Dim SQLCom As New MySqlCommand("SELECT DISTINCT(originalstation) FROM sichtprofile ORDER BY originalstation ASC", MySqlCon)
            Dim SQLRead As MySqlDataReader = SQLCom.ExecuteReader

            Do While SQLRead.Read
                lvSichtprofile.Groups.Add(SQLRead("originalstation"), SQLRead("originalstation"))
            Loop
            SQLRead.Close()


            ' Sorting by station, then name, fixes the item order; SichtprofilSpeichern reselects
            ' the saved profile by its index in this order.
            Dim SQLComAP As New MySqlCommand("SELECT * FROM sichtprofile ORDER BY originalstation ASC, profilname ASC", MySqlCon)
            Dim SQLReadAP As MySqlDataReader = SQLComAP.ExecuteReader

            Dim SPItem As SichtProfil
            Do While SQLReadAP.Read

                SPItem = New SichtProfil
                SPItem.Text = SQLReadAP("profilname")
                SPItem.Name = SQLReadAP("profilname")

                SPItem.ID = SQLReadAP("id")
                SPItem.Station = SQLReadAP("originalstation")
                SPItem.Tabellentyp = SQLReadAP("tabellentyp")
                ' These three strings and Sortierung are stored encoded;
                ' SichtprofilZumEditierenAuswählen decodes them when the profile is selected.
                SPItem.SpaltenSichtbar = SQLReadAP("spalten_sichtbar")
                SPItem.SpaltenReihenfolge = SQLReadAP("spalten_reihenfolge")
                SPItem.SpaltenFilter = SQLReadAP("spalten_filter")
                SPItem.Sortierung = SQLReadAP("sortierung")

                ' Only these three table types get an icon; any other value keeps the item's
                ' default image index.
                If SPItem.Tabellentyp = "verband" Then
                    SPItem.ImageIndex = 0
                ElseIf SPItem.Tabellentyp = "versicherung" Then
                    SPItem.ImageIndex = 1
                ElseIf SPItem.Tabellentyp = "mailingliste" Then
                    SPItem.ImageIndex = 2
                End If

                ' Groups.Item looks up a group by name, which was set to the station in the first
                ' loop.
                SPItem.Group = lvSichtprofile.Groups.Item(SQLReadAP("originalstation"))
                lvSichtprofile.Items.Add(SPItem)
            Loop
            SQLReadAP.Close()

            MySqlCon.Close()

            EndLoading(FehlerStatus.Laden)

        Catch ex As Exception
            ' The connection is closed on failure as well; the error goes to SysInfo instead of
            ' being rethrown.
            MySqlCon.Close()
            SysInfo.AddMessage("Es ist ein Fehler in SichtprofileVerwalten() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try

    End Sub

    ''' <summary>
    ''' Leaves profile management and shows the grid and filters again; it acts only when btnSichten
    ''' is checked, so a click while the grid is shown changes nothing.
    ''' </summary>
    Private Sub SichtprofilverwaltungDeaktivieren(sender As Object, e As EventArgs) Handles btnSichten.Click

        Try

            If btnSichten.Checked = True Then

                btnSichten.CloseDropDown()

                pnlSichtprofile.Visible = False
                dgView.Visible = True
                pnlFilters.Visible = True
                ApplyPermissions(Nothing, False)
                btnSichten.Checked = False
                btnSichten.Style = RibbonButtonStyle.DropDown

            End If

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in SichtprofilverwaltungDeaktivieren() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try

    End Sub

    ''' <summary>
    ''' Decodes the selected profile into the field list. lvSPFelder gets one checkable row per
    ''' field, in saved column order, with the filter value as a second column.
    ''' </summary>
    Private Sub SichtprofilZumEditierenAuswählen(sender As Object, e As EventArgs) Handles lvSichtprofile.SelectedIndexChanged

        If lvSichtprofile.SelectedItems.Count > 0 Then

            gbAnsichtsprofil.Enabled = True

            ' Sichtprofil auswählen und Felder auflisten
            Dim objProfil As SichtProfil = lvSichtprofile.SelectedItems(0)
            ' The three branches differ only in the Globales arrays they read; each display-name
            ' array is paired by index with an internal-name array, and the internal name is the
            ' key used in the filter string.
            If objProfil.Tabellentyp = "verband" Then

                lblTabellentyp.Text = "Mitgliedergruppe"

                cmbFelder.Items.Clear()
                lvSPFelder.Items.Clear()

                ' Ausgabe vorbereiten
                Dim strFilterFelder() As String = objProfil.SpaltenFilter.Split(";")
                Dim dicReihenfolge As New Dictionary(Of Integer, ListViewItem)
                Dim x, y As Integer
                Dim newItem As ListViewItem
                Dim strFilterWert As String
                Dim newFilter As ListViewItem.ListViewSubItem
                Dim newSort As String()
                For x = 0 To Globales.strVerbandFelder.Count - 1

                    cmbFelder.Items.Add(Globales.strVerbandFelder(x))

                    ' Filter auslesen
                    strFilterWert = ""
                    For Each strFilterFeld In strFilterFelder
                        ' The last entry whose name before the first "=" is the internal name wins,
                        ' so "email_aktiv=1" is not read as a filter of email. Substring skips the
                        ' name plus the "=", so for an internal name abc the entry "abc=x1" yields "x1".
                        If strFilterFeld.Trim.StartsWith(Globales.strVerbandFelderIntern(x) & "=") Then
                            strFilterWert = strFilterFeld.Trim.Substring(Globales.strVerbandFelderIntern(x).Length + 1)
                        End If
                    Next

                    newItem = New ListViewItem(Globales.strVerbandFelder(x))
                    newItem.Tag = Globales.strVerbandFelderIntern(x)
                    newFilter = New ListViewItem.ListViewSubItem
                    newFilter.Name = "Filter"
                    newFilter.Text = strFilterWert
                    ' The subitem Tag keeps the field's original index x, so SichtprofilSpeichern
                    ' can map each row back to its field after the rows have been reordered.
                    newFilter.Tag = x
                    newItem.SubItems.Add(newFilter)
                    ' Auf Sichtbarkeit prüfen
                    If objProfil.SpaltenSichtbar.Substring(x, 1) = "1" Then
                        newItem.Checked = True
                    End If

                    ' SpaltenReihenfolge holds a two-digit display position per field, converted
                    ' to the Integer key here: "020001" puts field 0 at position 2, field 1 at 0
                    ' and field 2 at 1. A repeated position makes Add throw, and this handler has
                    ' no Try.
                    dicReihenfolge.Add(objProfil.SpaltenReihenfolge.Substring(x * 2, 2), newItem)

                Next

                ' Sortierung has the form "NN-direction": "03-desc" selects field 3 in cmbFelder
                ' and index 1 in cmbSortDir; any direction other than "asc" selects descending.
                newSort = objProfil.Sortierung.Split("-")
                cmbFelder.SelectedIndex = newSort(0)
                If newSort(1) = "asc" Then
                    cmbSortDir.SelectedIndex = 0
                Else
                    cmbSortDir.SelectedIndex = 1
                End If

                Dim objFeld As ListViewItem
                ' Positions are read back from 0 to Count - 1. They must therefore be 0 to n-1
                ' without gaps. A missing position leaves objFeld as Nothing for that slot.
                For y = 0 To dicReihenfolge.Count - 1
                    objFeld = Nothing
                    dicReihenfolge.TryGetValue(y, objFeld)
                    lvSPFelder.Items.Add(objFeld)
                Next

            ElseIf objProfil.Tabellentyp = "versicherung" Then

                lblTabellentyp.Text = "Beitragsgruppe"

                cmbFelder.Items.Clear()
                lvSPFelder.Items.Clear()

                ' Ausgabe vorbereiten
                Dim dicReihenfolge As New Dictionary(Of Integer, ListViewItem)
                Dim x, y As Integer
                Dim newItem As ListViewItem
                Dim strFilterFelder() As String
                Dim strFilterWert As String
                Dim newFilter As ListViewItem.ListViewSubItem
                Dim newSort As String()
                For x = 0 To Globales.strVersicherungFelder.Count - 1

                    cmbFelder.Items.Add(Globales.strVersicherungFelder(x))

                    ' Filter auslesen
                    strFilterFelder = objProfil.SpaltenFilter.Split(";")
                    strFilterWert = ""
                    For Each strFilterFeld In strFilterFelder
                        If strFilterFeld.Trim.StartsWith(Globales.strVersicherungFelderIntern(x) & "=") Then
                            strFilterWert = strFilterFeld.Trim.Substring(Globales.strVersicherungFelderIntern(x).Length + 1)
                        End If
                    Next

                    newItem = New ListViewItem(Globales.strVersicherungFelder(x))
                    newItem.Tag = Globales.strVersicherungFelderIntern(x)
                    newFilter = New ListViewItem.ListViewSubItem
                    newFilter.Name = "Filter"
                    newFilter.Text = strFilterWert
                    newFilter.Tag = x
                    newItem.SubItems.Add(newFilter)
                    ' Auf Sichtbarkeit prüfen
                    If objProfil.SpaltenSichtbar.Substring(x, 1) = "1" Then
                        newItem.Checked = True
                    End If

                    dicReihenfolge.Add(objProfil.SpaltenReihenfolge.Substring(x * 2, 2), newItem)

                Next

                newSort = objProfil.Sortierung.Split("-")
                cmbFelder.SelectedIndex = newSort(0)
                If newSort(1) = "asc" Then
                    cmbSortDir.SelectedIndex = 0
                Else
                    cmbSortDir.SelectedIndex = 1
                End If

                Dim objFeld As ListViewItem
                For y = 0 To dicReihenfolge.Count - 1
                    objFeld = Nothing
                    dicReihenfolge.TryGetValue(y, objFeld)
                    lvSPFelder.Items.Add(objFeld)
                Next


            ElseIf objProfil.Tabellentyp = "mailingliste" Then

                lblTabellentyp.Text = "Mailingliste"

                cmbFelder.Items.Clear()
                lvSPFelder.Items.Clear()

                ' Ausgabe vorbereiten
                Dim dicReihenfolge As New Dictionary(Of Integer, ListViewItem)
                Dim x, y As Integer
                Dim newItem As ListViewItem
                Dim strFilterFelder() As String
                Dim strFilterWert As String
                Dim newFilter As ListViewItem.ListViewSubItem
                Dim newSort As String()
                For x = 0 To Globales.strMailingFelder.Count - 1

                    cmbFelder.Items.Add(Globales.strMailingFelder(x))

                    ' Filter auslesen
                    strFilterFelder = objProfil.SpaltenFilter.Split(";")
                    strFilterWert = ""
                    For Each strFilterFeld In strFilterFelder
                        If strFilterFeld.Trim.StartsWith(Globales.strMailingFelderIntern(x) & "=") Then
                            strFilterWert = strFilterFeld.Trim.Substring(Globales.strMailingFelderIntern(x).Length + 1)
                        End If
                    Next

                    newItem = New ListViewItem(Globales.strMailingFelder(x))
                    newItem.Tag = Globales.strMailingFelderIntern(x)
                    newFilter = New ListViewItem.ListViewSubItem
                    newFilter.Name = "Filter"
                    newFilter.Text = strFilterWert
                    newFilter.Tag = x
                    newItem.SubItems.Add(newFilter)
                    ' Auf Sichtbarkeit prüfen
                    If objProfil.SpaltenSichtbar.Substring(x, 1) = "1" Then
                        newItem.Checked = True
                    End If

                    dicReihenfolge.Add(objProfil.SpaltenReihenfolge.Substring(x * 2, 2), newItem)

                Next

                newSort = objProfil.Sortierung.Split("-")
                cmbFelder.SelectedIndex = newSort(0)
                If newSort(1) = "asc" Then
                    cmbSortDir.SelectedIndex = 0
                Else
                    cmbSortDir.SelectedIndex = 1
                End If

                Dim objFeld As ListViewItem
                For y = 0 To dicReihenfolge.Count - 1
                    objFeld = Nothing
                    dicReihenfolge.TryGetValue(y, objFeld)
                    lvSPFelder.Items.Add(objFeld)
                Next


            End If

            ' Saving and deleting need a selected profile, so both buttons follow the selection
            ' state.
            btnSPLöschen.Enabled = True
            btnSPSpeichern.Enabled = True

        Else

            ' With no profile selected, the field list is emptied and nothing can be saved or
            ' deleted.
            lvSPFelder.Items.Clear()
            btnSPLöschen.Enabled = False
            btnSPSpeichern.Enabled = False

        End If


    End Sub

    ''' <summary>
    ''' The row order in lvSPFelder is the column order that SichtprofilSpeichern stores.
    ''' </summary>
    Private Sub FeldNachOben(sender As Object, e As EventArgs) Handles btnFeldHoch.Click
        If lvSPFelder.SelectedItems.Count > 0 Then
            Dim intidx As Integer = lvSPFelder.SelectedIndices(0)
            If intidx > 0 Then
                Dim objSelItem As ListViewItem = lvSPFelder.SelectedItems(0)
                ' Removing the row and reinserting it one slot up swaps it with its predecessor;
                ' reselecting and focusing the list lets repeated clicks keep moving the same
                ' field.
                lvSPFelder.Items.Remove(objSelItem)
                lvSPFelder.Items.Insert(intidx - 1, objSelItem)
                objSelItem.Selected = True
                lvSPFelder.Select()
            End If
        End If
    End Sub

    Private Sub FeldNachUnten(sender As Object, e As EventArgs) Handles btnFeldRunter.Click
        If lvSPFelder.SelectedItems.Count > 0 Then
            Dim intidx As Integer = lvSPFelder.SelectedIndices(0)
            ' The last row cannot move further down, and no row is selected means nothing happens.
            If intidx < lvSPFelder.Items.Count - 1 Then
                Dim objSelItem As ListViewItem = lvSPFelder.SelectedItems(0)
                lvSPFelder.Items.Remove(objSelItem)
                lvSPFelder.Items.Insert(intidx + 1, objSelItem)
                objSelItem.Selected = True
                lvSPFelder.Select()
            End If
        End If
    End Sub

    Private Sub FeldFilter(sender As Object, e As EventArgs) Handles btnFeldFilter.Click
        If lvSPFelder.SelectedItems.Count > 0 Then
            Dim Item As ListViewItem = lvSPFelder.SelectedItems(0)
            Dim NewFilter As New frmTextzeile
            ' SubItems(1) is the Filter subitem; clearing the text in the dialog removes the
            ' filter, because saving skips rows with empty filter text.
            NewFilter.TextBox1.Text = Item.SubItems(1).Text
            If NewFilter.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Item.SubItems(1).Text = NewFilter.TextBox1.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Encodes the field list back into the profile's settings, the inverse of
    ''' SichtprofilZumEditierenAuswählen.
    ''' </summary>
    Private Sub SichtprofilSpeichern(sender As Object, e As EventArgs) Handles btnSPSpeichern.Click
        Try

            Dim intSelIndex As Integer = lvSichtprofile.SelectedIndices(0)
            ' Both arrays are indexed by the original field index taken from the subitem Tag, not
            ' by the row's position in the list.
            Dim boolSicht(lvSPFelder.Items.Count - 1) As Boolean
            Dim intSort(lvSPFelder.Items.Count - 1) As Integer
            Dim strSort As String = ""
            Dim strFilter As New Text.StringBuilder
            Dim x As Integer

            ' For rows showing fields 2, 0 and 1 in that order, intSort becomes {1, 2, 0}: each
            ' field stores the row number where it now appears.
            For x = 0 To lvSPFelder.Items.Count - 1
                boolSicht(lvSPFelder.Items(x).SubItems(1).Tag) = lvSPFelder.Items(x).Checked
                intSort(lvSPFelder.Items(x).SubItems(1).Tag) = x
                If lvSPFelder.Items(x).SubItems(1).Text <> "" Then
                    ' Each non-empty filter becomes "internalName=value;" followed by a line
                    ' break, the format the load side splits on ";" and trims.
                    strFilter.AppendLine(lvSPFelder.Items(x).Tag & "=" & lvSPFelder.Items(x).SubItems(1).Text & ";")
                End If
            Next

            ' The "00" format gives two digits, so index 3 becomes "03" and the result reads like
            ' "03-asc", matching what the load side splits on "-".
            strSort = cmbFelder.SelectedIndex.ToString("00")
            If cmbSortDir.SelectedIndex = 0 Then
                strSort = strSort & "-asc"
            Else
                strSort = strSort & "-desc"
            End If

            StartLoading("Speichern...")
            Call Settings.SaveTableSettings(CType(lvSichtprofile.SelectedItems(0), SichtProfil).ID, boolSicht, intSort, strSort, strFilter.ToString, CType(lvSichtprofile.SelectedItems(0), SichtProfil).Tabellentyp, lvSichtprofile.SelectedItems(0).Text)
            ' The reload rebuilds lvSichtprofile; reselecting by intSelIndex finds the same
            ' profile only while the name and station order is unchanged, and the selection raises
            ' SelectedIndexChanged, which refills the field list.
            Call SichtprofileVerwalten(Nothing, Nothing)
            lvSichtprofile.Items(intSelIndex).Selected = True
            lvSichtprofile.Select()
            SysInfo.AddMessage("Profil erfolgreich gespeichert!", FehlerStatus.OK, "")
            EndLoading(FehlerStatus.OK)

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in SichtprofilSpeichern() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    Private Sub SichtprofilLöschen(sender As Object, e As EventArgs) Handles btnSPLöschen.Click
        Dim MySqlCon As New MySqlConnection("Database=" & sDatenbank & ";Data Source=" & sHost & ";Port=" & sPort & ";User Id=" & sUsername & ";Password=" & sPasswort & ";Compress=true")
        Try

            ' Nothing is deleted unless the user answers Yes.
            If MsgBox("Wollen Sie dieses Ansichtsprofil wirklich löschen? Dies kann nicht rückgängig gemacht werden.", MsgBoxStyle.YesNo, "Ansichtsprofil löschen") = MsgBoxResult.Yes Then
                StartLoading("Löschen...")
                MySqlCon.Open()
                ' The row is deleted by the selected profile's ID, passed as a command parameter.
                Dim SQLComDeleteSichtprofil As New MySqlCommand("DELETE FROM `sichtprofile` WHERE id = @id", MySqlCon)
                SQLComDeleteSichtprofil.Parameters.AddWithValue("@id", CType(lvSichtprofile.SelectedItems(0), SichtProfil).ID)
                SQLComDeleteSichtprofil.ExecuteNonQuery()
                MySqlCon.Close()
                ' The item is only removed from the list; unlike saving, no reload from the
                ' database follows.
                lvSichtprofile.Items.Remove(lvSichtprofile.SelectedItems(0))
                SysInfo.AddMessage("Profil erfolgreich gelöscht!", FehlerStatus.OK, "")
                EndLoading(FehlerStatus.OK)
            End If
        Catch ex As Exception
            MySqlCon.Close()
            SysInfo.AddMessage("Es ist ein Fehler SichtprofilLöschen() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try
    End Sub

    Private Sub SichtprofilNeuMenüÖffnen(sender As Object, e As EventArgs) Handles btnSichtprofilNeu.Click

        Try

            ' xInfo is half the difference between window and client width, the width of one side
            ' border; yInfo is what remains of the height after the client area and two such
            ' borders. For a 816 by 639 window with an 800 by 600 client area, xInfo is 8 and
            ' yInfo is 23.
            Dim xInfo As Integer = (Me.Width - Me.ClientSize.Width) / 2
            Dim yInfo As Integer = (Me.Height - Me.ClientSize.Height - 2 * xInfo)
            ' The menu is placed in screen coordinates, relative to btnSichtprofilNeu inside pnlSichtprofile
            ' and shifted by fixed pixel offsets.
            Dim locInfo As New Point(Me.Left + xInfo + 36, Me.Top + yInfo + pnlSichtprofile.Top + btnSichtprofilNeu.Location.Y - 18)
            menuNeuesAnsichtsprofil.Show(locInfo)

        Catch ex As Exception
            SysInfo.AddMessage("Es ist ein Fehler in SichtprofilNeuMenüÖffnen() aufgetreten. Fehlerbeschreibung:" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, FehlerStatus.Bug, "")
        End Try

    End Sub

#End Region


End Class
