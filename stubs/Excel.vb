' Stand-in für Microsoft.Office.Interop.Excel (Excel, über COM ferngesteuert), hier ohne Office.
' Nur die Mitglieder, die MSExcel*.vb aufrufen. Workbooks.Open liest die Arbeitsmappe des Benutzers
' (.xls/.xlsx) mit ExcelDataReader vollständig in den Speicher, erstes Blatt, Werte typisiert wie
' Excel sie liefert (leer = Nothing, Zahl = Double, Datum = Date, Text = String); nichts wird in die
' Datei zurückgeschrieben. Workbooks.Add baut eine neue Mappe im Speicher; Visible = True speichert
' sie mit ClosedXML als .xlsx im Temp-Ordner und öffnet sie für den Benutzer (NOAH.Process).
' CreateObject("Excel.Application") findet Application über das ProgId-Attribut.
Imports System.IO
Imports ClosedXML.Excel
Imports ExcelDataReader

Namespace Global.Microsoft.Office.Interop.Excel

    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application

        Private ReadOnly mWorkbooks As New Workbooks
        Private mVisible As Boolean

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return mWorkbooks
            End Get
        End Property

        ''' <summary>
        ''' Sichtbar machen zeigt dem Benutzer die offenen Mappen: jede wird als neue .xlsx
        ''' gespeichert und mit dem Programm des Desktops geöffnet.
        ''' </summary>
        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                If value AndAlso Not mVisible Then
                    For Each wb In mWorkbooks.Liste
                        Global.NOAH.Process.Start(wb.AlsXlsxSpeichern())
                    Next
                End If
                mVisible = value
            End Set
        End Property

        Public Sub Quit()
            mWorkbooks.Close()
        End Sub

    End Class

    Public Class Workbooks

        Friend ReadOnly Liste As New List(Of Workbook)

        ''' <summary>
        ''' Liest das erste Blatt der Datei ganz in den Speicher; die Datei ist danach wieder zu.
        ''' </summary>
        Public Function Open(Filename As String) As Workbook
            Dim wb As New Workbook(Me)
            Dim ws = wb.NeuesBlatt()
            Using stream As New FileStream(Filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using reader = ExcelReaderFactory.CreateReader(stream)
                    Dim zeile As Integer = 0
                    While reader.Read()
                        zeile += 1
                        For spalte = 1 To reader.FieldCount
                            Dim wert = reader.GetValue(spalte - 1)
                            If wert IsNot Nothing Then ws.Zellen((zeile, spalte)) = wert
                        Next
                    End While
                End Using
            End Using
            Liste.Add(wb)
            Return wb
        End Function

        ''' <summary>
        ''' Neue, leere Mappe mit einem Blatt.
        ''' </summary>
        Public Function Add() As Workbook
            Dim wb As New Workbook(Me)
            wb.NeuesBlatt()
            Liste.Add(wb)
            Return wb
        End Function

        Public Sub Close()
            Liste.Clear()
        End Sub

    End Class

    Public Class Workbook

        Private ReadOnly mWorkbooks As Workbooks
        Private ReadOnly mWorksheets As New Sheets

        Friend Sub New(wbs As Workbooks)
            mWorkbooks = wbs
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return mWorksheets
            End Get
        End Property

        ''' <summary>
        ''' Schließt die Mappe ohne zu speichern.
        ''' </summary>
        Public Sub Close()
            mWorkbooks.Liste.Remove(Me)
        End Sub

        Friend Function NeuesBlatt() As Worksheet
            Dim ws As New Worksheet(mWorksheets)
            mWorksheets.Liste.Add(ws)
            Return ws
        End Function

        ''' <summary>
        ''' Schreibt die Mappe als neue .xlsx in den Temp-Ordner und gibt den Pfad zurück.
        ''' </summary>
        Friend Function AlsXlsxSpeichern() As String
            Dim pfad = Path.Combine(Path.GetTempPath(), "Mappe-" & Now.ToString("yyyyMMdd-HHmmss-fff") & ".xlsx")
            Using xl As New XLWorkbook()
                For Each ws In mWorksheets.Liste
                    Dim blatt = xl.Worksheets.Add("Tabelle" & (xl.Worksheets.Count + 1))
                    For Each z In ws.Zellen
                        blatt.Cell(z.Key.Item1, z.Key.Item2).Value = XLCellValue.FromObject(z.Value)
                    Next
                    For Each z In ws.Fett
                        blatt.Cell(z.Item1, z.Item2).Style.Font.Bold = True
                    Next
                    If ws.SpaltenAnpassen Then blatt.Columns().AdjustToContents()
                Next
                xl.SaveAs(pfad)
            End Using
            Return pfad
        End Function

    End Class

    Public Class Sheets

        Friend ReadOnly Liste As New List(Of Worksheet)

        ''' <summary>
        ''' Blatt nach Nummer, ab 1.
        ''' </summary>
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Return Liste(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Liste.Count
            End Get
        End Property

    End Class

    Public Class _Worksheet

        Private ReadOnly mSheets As Sheets
        ''' <summary>Zellwerte nach (Zeile, Spalte), ab 1; leere Zellen fehlen.</summary>
        Friend ReadOnly Zellen As New Dictionary(Of (Integer, Integer), Object)
        Friend ReadOnly Fett As New HashSet(Of (Integer, Integer))
        Friend SpaltenAnpassen As Boolean

        Friend Sub New(s As Sheets)
            mSheets = s
        End Sub

        ''' <summary>
        ''' Eine Zelle in A1-Schreibweise, z. B. "C7".
        ''' </summary>
        Public ReadOnly Property Range(Cell1 As Object) As Range
            Get
                Dim adresse = CStr(Cell1).ToUpperInvariant()
                Dim spalte = 0, i = 0
                While Char.IsLetter(adresse(i))
                    spalte = spalte * 26 + AscW(adresse(i)) - AscW("A"c) + 1
                    i += 1
                End While
                Dim zeile = CInt(adresse.Substring(i))
                Return New Range(Me, zeile, spalte, zeile, spalte)
            End Get
        End Property

        ''' <summary>
        ''' Vom ersten bis zum letzten belegten Feld, wie Excel es zählt; ein leeres Blatt ergibt A1.
        ''' </summary>
        Public ReadOnly Property UsedRange As Range
            Get
                If Zellen.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, Zellen.Keys.Min(Function(k) k.Item1), Zellen.Keys.Min(Function(k) k.Item2),
                                 Zellen.Keys.Max(Function(k) k.Item1), Zellen.Keys.Max(Function(k) k.Item2))
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, 1048576, 16384)
            End Get
        End Property

        Public Sub Delete()
            mSheets.Liste.Remove(Me)
        End Sub

    End Class

    Public Class Worksheet
        Inherits _Worksheet

        Friend Sub New(s As Sheets)
            MyBase.New(s)
        End Sub

    End Class

    Public Class Range

        Private ReadOnly mBlatt As _Worksheet
        Private ReadOnly z1, s1, z2, s2 As Integer
        Private ReadOnly mZaehlart As Char   ' "Z"eilen, "S"palten oder "F"elder

        Friend Sub New(blatt As _Worksheet, zeile1 As Integer, spalte1 As Integer, zeile2 As Integer, spalte2 As Integer, Optional zaehlart As Char = "F"c)
            mBlatt = blatt : z1 = zeile1 : s1 = spalte1 : z2 = zeile2 : s2 = spalte2 : mZaehlart = zaehlart
        End Sub

        ''' <summary>
        ''' Wert der ersten Zelle; Nothing oder DBNull leert sie.
        ''' </summary>
        Public Property Value As Object
            Get
                Dim wert As Object = Nothing
                mBlatt.Zellen.TryGetValue((z1, s1), wert)
                Return wert
            End Get
            Set(wert As Object)
                If wert Is Nothing OrElse TypeOf wert Is DBNull Then
                    mBlatt.Zellen.Remove((z1, s1))
                Else
                    mBlatt.Zellen((z1, s1)) = wert
                End If
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(mBlatt, z1, s1)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(mBlatt, z1, s1, z2, s2, "Z"c)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(mBlatt, z1, s1, z2, s2, "S"c)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Select Case mZaehlart
                    Case "Z"c : Return z2 - z1 + 1
                    Case "S"c : Return s2 - s1 + 1
                    Case Else : Return (z2 - z1 + 1) * (s2 - s1 + 1)
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Spaltenbreiten nach Inhalt; wirkt beim Speichern der Mappe.
        ''' </summary>
        Public Function AutoFit() As Object
            mBlatt.SpaltenAnpassen = True
            Return True
        End Function

    End Class

    Public Class Font

        Private ReadOnly mBlatt As _Worksheet
        Private ReadOnly mZelle As (Integer, Integer)

        Friend Sub New(blatt As _Worksheet, zeile As Integer, spalte As Integer)
            mBlatt = blatt : mZelle = (zeile, spalte)
        End Sub

        Public Property Bold As Object
            Get
                Return mBlatt.Fett.Contains(mZelle)
            End Get
            Set(value As Object)
                If CBool(value) Then mBlatt.Fett.Add(mZelle) Else mBlatt.Fett.Remove(mZelle)
            End Set
        End Property

    End Class

End Namespace
