' Copies data between Excel workbooks, driven through COM interop, and WinForms data objects.
' AnsichtExportieren writes a grid's visible columns into a new one-sheet workbook and leaves
' Excel open for the user. TabelleImportieren reads the first sheet of a file into a new
' DataTable, caps the columns at 26 and the rows at 11, and binds it to the given BindingSource.
Imports System.Data.SqlClient
Imports MySql.Data.Types
Imports System.Math
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.OleDb

Partial Public Class MSExcel

    Public Shared Sub AnsichtExportieren(ByRef dgDaten As DataGridView)

        Dim xlApp As New Excel.Application
        Dim xlBook As Excel.Workbook

        xlBook = xlApp.Workbooks.Add()

        ' A new workbook may start with several sheets, so leading sheets are deleted until only
        ' one remains.
        Do Until xlBook.Worksheets.Count = 1
            xlBook.Worksheets(1).Delete()
        Loop

        Dim xlSheet As Excel.Worksheet
        xlSheet = xlBook.Worksheets(1)

        Dim i As Integer
        Dim h As Integer
        ' h counts only visible columns, so hidden grid columns leave no gap; visible columns 0
        ' and 2 land at h 0 and 1.
        h = 0

        For i = 0 To dgDaten.ColumnCount - 1
            If dgDaten.Columns(i).Visible Then
                xlSheet.Range(sEchtesAlphabet(h) + "1").Value = dgDaten.Columns(i).HeaderText
                xlSheet.Range(sEchtesAlphabet(h) + "1").Font.Bold = True
                For ii = 0 To dgDaten.RowCount - 1
                    ' Data starts at row 3, leaving row 2 empty under the header.
                    xlSheet.Range(sEchtesAlphabet(h) & (ii + 3)).Value = dgDaten.Rows(ii).Cells(i).Value
                Next
                h += 1
            End If
        Next

        xlSheet.Columns.AutoFit()

        xlApp.Visible = True

    End Sub

    ''' <summary>
    '''Öffnet die Tabelle unter <paramref name="strPfad"/> und importiert Sie in die übergebene 
    '''<paramref name="bsDaten"/>. Am Ende muss unbedingt die Tabelle mit "Application.Quit" beendet 
    '''werden.
    ''' </summary>
    Public Shared Sub TabelleImportieren(ByRef bsDaten As BindingSource, ByVal strPfad As String)

        AlleExcelProzesseKillen()

        Dim appExcel As Excel.Application = CreateObject("Excel.Application")

        Try
            Dim bookExcelNeu As Excel.Workbook = appExcel.Workbooks.Open(strPfad)
            Dim sheetNeu As Excel._Worksheet = bookExcelNeu.Worksheets.Item(1)

            Dim dtbNeu As New DataTable
            ' At most 26 columns are read, each named by sEchtesAlphabet with an index from 0 to
            ' 25.
            For i = 1 To Min(sheetNeu.UsedRange.Columns.Count, 26) Step 1
                dtbNeu.Columns.Add(sEchtesAlphabet(i - 1))
            Next

            For i = 1 To sheetNeu.UsedRange.Rows.Count Step 1
                ' The array's upper bound follows the same cap, so 30 used columns still give 26
                ' slots (0..25).
                Dim strRow(Min(sheetNeu.UsedRange.Columns.Count - 1, 25)) As String

                For ii = 1 To Min(sheetNeu.UsedRange.Columns.Count, 26) Step 1
                    strRow(ii - 1) = sheetNeu.Range(sEchtesAlphabet(ii - 1) & i).Value
                Next

                dtbNeu.Rows.Add(strRow)

                ' The loop exits once i reaches 11, so at most 11 rows are imported.
                If i > 10 Then Exit For
            Next

            bsDaten.DataSource = dtbNeu

            bookExcelNeu.Close()
        Finally
            ' The Finally block closes and quits Excel even if opening or reading throws.
            appExcel.Workbooks.Close()
            appExcel.Quit()
            AlleExcelProzesseKillen()
        End Try

    End Sub

End Class
