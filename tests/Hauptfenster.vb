Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Testhilfe: startet das Hauptfenster so, wie das Programm es startet (die Standardinstanz frmMain,
''' Form_Load = StartUp), auf einem eigenen UI-Thread gegen eine frisch angelegte Testdatenbank mit den
''' Modulrechten dieser Station. Meldungsfenster und Dateidialoge, die ein Ablauf öffnet, beantwortet sie
''' aus der Warteschlange Antworten: ein MsgBoxResult für ein Meldungsfenster, ein Dateipfad (String) für
''' einen Datei-Dialog, oder eine Action(Of Form) für jedes andere modale Fenster.
''' </summary>
Public Class Hauptfenster
    Implements IDisposable

    Private ReadOnly _thread As Thread
    Private _fenster As NOAH.frmMain
    Private ReadOnly _bereit As New ManualResetEventSlim(False)

    ''' <summary>Antworten auf die nächsten modalen Fenster, der Reihe nach.</summary>
    Friend ReadOnly Antworten As New Queue(Of Object)
    ''' <summary>Texte aller Meldungsfenster, die erschienen sind.</summary>
    Friend ReadOnly Meldungen As New List(Of String)

    ''' <param name="rechte">Zeile modules_&lt;Station&gt; (acht 0/1), Nothing: keine Rechte gespeichert.</param>
    ''' <param name="daten">Testdaten, die vor dem Start in die Datenbank geschrieben werden.</param>
    ''' <param name="updatepfad">Update-Server (Vorgabe: keiner; der Aufruf scheitert sofort, wie ohne Internetverbindung).</param>
    Public Sub New(Optional rechte As String = "11111111", Optional daten As String = Nothing, Optional updatepfad As String = "127.0.0.1:9/noah")
        TestDatenbank.NeuAnlegen()
        If rechte IsNot Nothing Then
            Using con = TestDatenbank.Verbindung()
                Dim cmd As New MySqlCommand("INSERT INTO system_config (name, value) VALUES (@name, @wert)", con)
                cmd.Parameters.AddWithValue("@name", "modules_" & Environment.MachineName)
                cmd.Parameters.AddWithValue("@wert", rechte)
                cmd.ExecuteNonQuery()
            End Using
        End If
        If daten IsNot Nothing Then TestDatenbank.Ausführen(daten)
        NOAH.Settings.SaveDatabaseSettings("127.0.0.1", "3306", TestDatenbank.Datenbankname, "noah", "noah")
        NOAH.My.MySettings.Default.UpdatePfad = updatepfad
        ' Noch keine Tabelle gewählt, wie beim Programmstart (nicht die des vorigen Tests).
        NOAH.Globales.strCurrentlySelected = ""

        Dim fehler As Exception = Nothing
        _thread = New Thread(Sub()
                                 Try
                                     ' wie das Anwendungsframework des Programms (EnableVisualStyles); Mono zeigt Gruppen einer ListView nur damit
                                     Application.EnableVisualStyles()
                                     _fenster = NOAH.My.MyProject.Forms.frmMain
                                     AddHandler _fenster.Shown, Sub() _bereit.Set()
                                     Dim wächter As New System.Windows.Forms.Timer With {.Interval = 50}
                                     AddHandler wächter.Tick, AddressOf DialogeBeantworten
                                     wächter.Start()
                                     Application.Run(_fenster)
                                 Catch ex As Exception
                                     fehler = ex
                                     _bereit.Set()
                                 End Try
                             End Sub)
        _thread.SetApartmentState(ApartmentState.STA)
        _thread.IsBackground = True
        _thread.Start()
        If Not _bereit.Wait(TimeSpan.FromSeconds(120)) Then Throw New TimeoutException("Das Hauptfenster ist nicht erschienen.")
        If fehler IsNot Nothing Then Throw New Exception("Start fehlgeschlagen", fehler)
        Ausführen(Sub() Application.DoEvents())
    End Sub

    ReadOnly Property Fenster As NOAH.frmMain
        Get
            Return _fenster
        End Get
    End Property

    ''' <summary>Führt a auf dem UI-Thread aus und wartet, bis sie fertig ist.</summary>
    Sub Ausführen(a As Action)
        _fenster.Invoke(Sub()
                            a()
                            Application.DoEvents()
                        End Sub)
    End Sub

    Function Lesen(Of T)(f As Func(Of T)) As T
        Return CType(_fenster.Invoke(f), T)
    End Function

    ''' <summary>Ein Klick auf einen Knopf der Multifunktionsleiste, wie der Benutzer ihn auslöst.</summary>
    Sub Klicken(knopf As RibbonButton)
        Ausführen(Sub() knopf.OnClick(EventArgs.Empty))
    End Sub

    ''' <summary>Eine Taste, wie sie beim Steuerelement mit dem Fokus ankommt (ohne Fenstermanager hat das Fenster
    ''' keinen X-Fokus; die Nachrichten gehen darum wie von Monos X11-Treiber an dessen Fokus).</summary>
    Sub Taste(taste As Keys)
        Ausführen(Sub()
                      Dim xplatui = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
                      Dim msg = GetType(Form).Assembly.GetType("System.Windows.Forms.Msg")
                      Dim fokus = xplatui.GetMethod("GetFocus", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, Nothing)
                      Dim post = xplatui.GetMethod("PostMessage", BindingFlags.Static Or BindingFlags.NonPublic, Nothing, {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing)
                      For Each nachricht In {&H100, &H101} ' WM_KEYDOWN, WM_KEYUP
                          post.Invoke(Nothing, {fokus, [Enum].ToObject(msg, nachricht), New IntPtr(taste), IntPtr.Zero})
                      Next
                  End Sub)
    End Sub

    ''' <summary>Öffnet eine Gruppe aus der Liste "Tabelle wählen" (Tag z.B. "verband_1").</summary>
    Sub TabelleÖffnen(tag As String)
        Ausführen(Sub()
                      For Each item As RibbonItem In _fenster.cmbSelect.DropDownItems
                          If CStr(item.Tag) = tag Then CType(item, RibbonButton).OnClick(EventArgs.Empty) : Return
                      Next
                      Throw New InvalidOperationException("Keine Tabelle " & tag)
                  End Sub)
    End Sub

    ''' <summary>Wählt im Raster (ohne Angabe dgView) genau die Zeile mit dieser id, wie ein Klick des Benutzers.</summary>
    Sub ZeileWählen(id As Long, Optional raster As DataGridView = Nothing)
        Ausführen(Sub()
                      Dim dg = If(raster, _fenster.dgView)
                      dg.ClearSelection()
                      Dim zeile = dg.Rows.Cast(Of DataGridViewRow).First(Function(r) CLng(r.Cells("id").Value) = id)
                      dg.CurrentCell = zeile.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                      zeile.Selected = True
                  End Sub)
    End Sub

    ''' <summary>Ein Klick auf den Inhalt einer Zelle (z.B. einen Verweis im Verlauf).</summary>
    Sub ZelleKlicken(dg As DataGridView, spalte As String, zeile As Integer)
        Ausführen(Sub() GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.Instance Or BindingFlags.NonPublic).
                              Invoke(dg, {New DataGridViewCellEventArgs(dg.Columns(spalte).Index, zeile)}))
    End Sub

    ''' <summary>Zieht die waagrechte Bildlaufleiste des Rasters auf wert (ohne Angabe ganz nach rechts), wie der Benutzer.</summary>
    Sub Blättern(dg As DataGridView, Optional wert As Integer = -1)
        Ausführen(Sub()
                      Dim leiste = CType(GetType(DataGridView).GetProperty("HorizontalScrollBar", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dg), ScrollBar)
                      If wert < 0 Then wert = leiste.Maximum - leiste.LargeChange + 1
                      leiste.Value = wert
                      GetType(ScrollBar).GetMethod("OnScroll", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(leiste, {New ScrollEventArgs(ScrollEventType.ThumbPosition, wert)})
                  End Sub)
    End Sub

    ''' <summary>Die Filterbox über dieser Spalte der Gruppenansicht.</summary>
    Function Filterbox(spalte As String) As TextBox
        Return Lesen(Function() _fenster.pnlFilters.Controls.Cast(Of TextBox).First(Function(t) CStr(t.Tag) = spalte))
    End Function

    ''' <summary>Antwort auf ein Eingabefenster (InputBox): Text eintragen und OK klicken.</summary>
    Shared Function Eingabe(text As String) As Action(Of Form)
        Return Sub(f)
                   Dim alle = Steuerelemente(f)
                   alle.OfType(Of TextBox).First().Text = text
                   alle.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function

    Private Shared Function Steuerelemente(c As Control) As List(Of Control)
        Dim liste As New List(Of Control)
        For Each kind As Control In c.Controls
            liste.Add(kind)
            liste.AddRange(Steuerelemente(kind))
        Next
        Return liste
    End Function

    ''' <summary>Die Texte der Systemmeldungen, neueste zuerst.</summary>
    Function Systemmeldungen() As List(Of String)
        Return Lesen(Function() AlleTexte(_fenster.SysInfo))
    End Function

    Private Shared Function AlleTexte(c As Control) As List(Of String)
        Dim texte As New List(Of String)
        For Each lv In c.Controls.OfType(Of ListView)()
            For Each item As ListViewItem In lv.Items
                texte.Add(String.Join(" ", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
            Next
        Next
        For Each dg In c.Controls.OfType(Of DataGridView)()
            For Each row As DataGridViewRow In dg.Rows
                texte.Add(String.Join(" ", row.Cells.Cast(Of DataGridViewCell).Select(Function(z) CStr(z.FormattedValue))))
            Next
        Next
        For Each kind As Control In c.Controls
            If Not TypeOf kind Is ListView AndAlso Not TypeOf kind Is DataGridView Then texte.AddRange(AlleTexte(kind))
        Next
        Return texte
    End Function

    Private Sub DialogeBeantworten(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f Is _fenster OrElse Not f.Modal OrElse Not f.Visible Then Continue For
            Dim art = f.GetType()
            If art.FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" Then
                Meldungen.Add(CStr(art.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                f.DialogResult = If(Antworten.Count > 0 AndAlso TypeOf Antworten.Peek() Is MsgBoxResult, CType(Antworten.Dequeue(), DialogResult), DialogResult.Cancel)
            ElseIf art.FullName = "System.Windows.Forms.CommonDialog+DialogForm" Then
                Dim dialog = art.GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
                If TypeOf dialog Is FileDialog AndAlso Antworten.Count > 0 AndAlso TypeOf Antworten.Peek() Is String Then
                    Dim felder = GetType(FileDialog)
                    CType(felder.GetField("fileNameComboBox", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dialog), ComboBox).Text = CStr(Antworten.Dequeue())
                    CType(felder.GetField("openSaveButton", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dialog), Button).PerformClick()
                Else
                    f.DialogResult = DialogResult.Cancel
                End If
            ElseIf Antworten.Count > 0 AndAlso TypeOf Antworten.Peek() Is Action(Of Form) Then
                CType(Antworten.Dequeue(), Action(Of Form))(f)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            _fenster.Invoke(Sub() _fenster.Close())
        Catch
        End Try
        _thread.Join(TimeSpan.FromSeconds(30))
        NOAH.My.MySettings.Default.UpdatePfad = ""
        ' libgdiplus gibt Schriften im Finalizer frei und verträgt das nicht gleichzeitig mit einem neuen
        ' Fenster: die Finalizer laufen hier, bevor der nächste Test sein Fenster baut.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub


    ''' <summary>Ob das Programm (dieser Prozess) die Datei noch geöffnet hält.</summary>
    Shared Function Offen(datei As String) As Boolean
        Dim find = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("find", "/proc/" & Diagnostics.Process.GetCurrentProcess().Id & "/fd -lname """ & datei & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim ausgabe = find.StandardOutput.ReadToEnd()
        find.WaitForExit()
        Return ausgabe.Trim() <> ""
    End Function

    ''' <summary>Ein xdg-open vorn im PATH, das nur notiert, was es öffnen soll (kein Programm startet).</summary>
    Friend Class Öffner
        Implements IDisposable

        ReadOnly ordner As String = Path.Combine(Path.GetTempPath(), "noah-oeffner-" & Guid.NewGuid().ToString("N"))
        ReadOnly pfad As String = Environment.GetEnvironmentVariable("PATH")

        Sub New()
            Directory.CreateDirectory(ordner)
            ' erst ganz schreiben, dann umbenennen: Geöffnet liest nie eine halbe Datei
            File.WriteAllText(Path.Combine(ordner, "xdg-open"), "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > """ & ordner & "/tmp"" && mv """ & ordner & "/tmp"" """ & ordner & "/geoeffnet""" & vbLf)
            Diagnostics.Process.Start("chmod", "+x """ & Path.Combine(ordner, "xdg-open") & """").WaitForExit()
            Environment.SetEnvironmentVariable("PATH", ordner & ":" & pfad)
        End Sub

        ''' <summary>Der Pfad, den das Programm öffnen ließ (wartet bis zu 20 s).</summary>
        Function Geöffnet() As String
            Dim datei = Path.Combine(ordner, "geoeffnet")
            Dim bis = Date.Now.AddSeconds(20)
            Do Until File.Exists(datei) OrElse Date.Now > bis
                Thread.Sleep(100)
            Loop
            Return File.ReadAllText(datei)
        End Function

        Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("PATH", pfad)
            Directory.Delete(ordner, True)
        End Sub
    End Class

End Class
