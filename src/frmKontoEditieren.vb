''' <summary>
''' Gläubigerkonto einer Mitgliedergruppe (Tabelle konten) anlegen oder bearbeiten; gelesen und
''' gespeichert wird in KontoSpeichern des Hauptfensters.
''' </summary>
Public Class frmKontoEditieren

End Class
