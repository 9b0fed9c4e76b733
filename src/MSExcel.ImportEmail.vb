#Region "Includes"

Imports Microsoft.Office.Interop.Excel
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Math
#End Region

Partial Public Class MSExcel

#Region "Structures"

    ''' <summary>
    ''' structure to return of Campuscodes
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure IDZuordnungen
        Dim ID As Integer
        Dim Bezeichnung As String
    End Structure

    ''' <summary>
    ''' structure to return of field validating.
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure FehlerReport

        ''' <summary>
        ''' excel sheet with failure
        ''' </summary>
        ''' <remarks></remarks>
        Dim Zelle As String

        ''' <summary>
        ''' description of failure
        ''' </summary>
        ''' <remarks></remarks>
        Dim Fehlerbeschreibung As String

    End Structure

#End Region

#Region "Email-Import"

    ''' <summary>
    ''' Imports rows of the first worksheet into `mailingliste`, one insert per row. An exception in
    ''' any row drops that row and the loop continues; the dropped rows are named in a system message.
    ''' </summary>
    Public Shared Sub TabelleStarteImportierenEmail(ByVal strPfad As String, ByRef ctlList As System.Windows.Forms.Control.ControlCollection, ByRef con As MySqlConnection)
        AlleExcelProzesseKillen()
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = CreateObject("Excel.Application")
        Dim xlBook As Microsoft.Office.Interop.Excel.Workbook = xlApp.Workbooks.Open(strPfad)
        
        Dim xlSheet As Microsoft.Office.Interop.Excel._Worksheet = xlBook.Worksheets(1)
        Dim cboImport As System.Windows.Forms.ComboBox
        ' The start row is 1-based and inclusive. A non-numeric value throws here, before Excel is
        ' closed.
        Dim intStart As Integer = CInt(ctlList.Find("txtLineOffset3", False).First.Text)
        Dim liVerworfen As New List(Of Integer)

        ' Sparten are loaded once so each row's lookup runs in memory instead of querying the
        ' database again.
        Dim listSparten As New List(Of IDZuordnungen)
        Dim command2 As New MySqlCommand("SELECT id, bezeichnung FROM sparten", con)
        Dim reader2 As MySqlDataReader = command2.ExecuteReader
        While reader2.Read
            Dim newItem As New IDZuordnungen
            newItem.ID = CInt(reader2.Item("id"))
            newItem.Bezeichnung = CStr(reader2.Item("bezeichnung"))
            listSparten.Add(newItem)
        End While
        ' The reader must be closed before the inserts below, because MySql.Data allows only one
        ' open reader per connection.
        reader2.Close()


        ' The loop is inclusive. With a start of 2 and 10 used rows, rows 2 to 10 are read, which
        ' is 9 inserts attempted.
        For x As Integer = intStart To xlSheet.UsedRange.Rows.Count
            ' This keeps the form responsive during a long import, but UI events can run in the
            ' middle of the loop.
            System.Windows.Forms.Application.DoEvents()

            Try
                '// Insert data into the "mailingliste"-table
                Dim command As New MySqlCommand("INSERT INTO `mailingliste` (`id`, `adresse`, `bundesland`, " _
                                                & "`schulform`) VALUES (?val01, ?val02, ?val03, ?val04);", con)
                command.Parameters.AddWithValue("?val01", 0)

                cboImport = CType(ctlList.Find("cmbXLSImportMAdresse", False).First, System.Windows.Forms.ComboBox)
                ' The last space-separated word of the combo text is the column letter. With
                ' column "C" and row 5, the cell read is "C5".
                command.Parameters.AddWithValue("?val02", TryCatchEmptyString(xlSheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(x)).Value))

                ' Parameters are bound by name, so adding ?val04 before ?val03 does not change the
                ' SQL.
                cboImport = CType(ctlList.Find("cmbXLSImportMSparte", False).First, System.Windows.Forms.ComboBox)
                ' A "Tabellenspalte" choice reads the value per row from that column. Any other
                ' choice is itself the Sparte name used for every row.
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    Dim campusID = From item In listSparten Where item.Bezeichnung = TryCatchEmptyString(xlSheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(x)).Value) Select item.ID
                    ' The match is exact and case-sensitive. If no Sparte matches, First throws
                    ' and the Catch skips the row.
                    command.Parameters.AddWithValue("?val04", campusID.First)
                Else
                    Dim campusID = From item In listSparten Where item.Bezeichnung = cboImport.SelectedItem.ToString Select item.ID
                    command.Parameters.AddWithValue("?val04", campusID.First)
                End If

                cboImport = CType(ctlList.Find("cmbXLSImportMBundesland", False).First, System.Windows.Forms.ComboBox)
                If cboImport.SelectedItem.ToString.StartsWith("Tabellenspalte") Then
                    command.Parameters.AddWithValue("?val03", LSFspezifisch.BundeslandZuBuchstabe(TryCatchEmptyString(xlSheet.Range(cboImport.SelectedItem.ToString.Split(" ").Last & CStr(x)).Value)))
                Else
                    command.Parameters.AddWithValue("?val03", LSFspezifisch.BundeslandZuBuchstabe(cboImport.SelectedItem.ToString))
                End If

                ' A failed insert, such as a duplicate, drops only this row and the next row is
                ' still tried.
                command.ExecuteNonQuery()

            Catch excpt As Exception
                liVerworfen.Add(x)
            End Try
        Next


        Try
            xlBook.Close()
            xlApp.Workbooks.Close()
            xlApp.Quit()

            AlleExcelProzesseKillen()
        Catch
        End Try
        NichtImportierteZeilenMelden(liVerworfen)

    End Sub

#End Region

#Region "Allgmeine"

    ''' <summary>
    ''' Ends the Excel instances of this session that show no window, as the ones started by the
    ''' import and left behind after Quit; the user's Excel windows and a shown export stay open.
    ''' </summary>
    Public Shared Sub AlleExcelProzesseKillen()
        Dim allProcesses() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("EXCEL")
        For Each proc As System.Diagnostics.Process In allProcesses
            Try
                If proc.MainWindowHandle = IntPtr.Zero AndAlso proc.SessionId = System.Diagnostics.Process.GetCurrentProcess.SessionId Then proc.Kill()
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Names the sheet rows an import could not write in one warning; nothing when every row was written.
    ''' </summary>
    Private Shared Sub NichtImportierteZeilenMelden(ByVal liVerworfen As List(Of Integer))
        If liVerworfen.Count > 0 Then frmMain.SysInfo.AddMessage("Die angegebene Tabelle enthält " & liVerworfen.Count & " Zeile(n), die nicht importiert werden konnte(n): " & String.Join(", ", liVerworfen), Globales.FehlerStatus.Warnung, "")
    End Sub

    ''' <summary>
    ''' Returns "" for Nothing, so callers always get a string.
    ''' </summary>
    Private Shared Function TryCatchEmptyString(ByRef objValue As Object) As String
        If objValue IsNot Nothing Then
            Return objValue.ToString
        Else
            Return ""
        End If
    End Function

#End Region

End Class
