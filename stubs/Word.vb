' Stand-in für Microsoft.Office.Interop.Word (Word, über COM ferngesteuert), hier ohne Office.
' Nur die Mitglieder, die MSWord.VorlagenVorschau (MSExcel.7.vb) aufruft: Documents.Add(Vorlage)
' öffnet die Datei für den Benutzer mit dem Programm des Desktops (NOAH.Process), sobald die
' Anwendung sichtbar ist.
Namespace Global.Microsoft.Office.Interop.Word

    Public Interface Application
        Property Visible As Boolean
        Sub Activate()
        ReadOnly Property Documents As Documents
    End Interface

    Public Class ApplicationClass
        Implements Application

        Private ReadOnly mDocuments As New Documents(Me)

        Public Property Visible As Boolean Implements Application.Visible

        ''' <summary>
        ''' Bringt Word nach vorn; die geöffneten Dokumente zeigt das Programm des Desktops selbst.
        ''' </summary>
        Public Sub Activate() Implements Application.Activate
        End Sub

        Public ReadOnly Property Documents As Documents Implements Application.Documents
            Get
                Return mDocuments
            End Get
        End Property

    End Class

    Public Class Documents

        Private ReadOnly mApp As Application

        Friend Sub New(app As Application)
            mApp = app
        End Sub

        ''' <summary>
        ''' Neues Dokument auf Grundlage der Vorlagendatei; bei sichtbarer Anwendung wird sie dem
        ''' Benutzer geöffnet.
        ''' </summary>
        Public Function Add(Template As Object) As Document
            If mApp.Visible Then Global.NOAH.Process.Start(CStr(Template))
            Return New DocumentClass
        End Function

    End Class

    Public Interface Document
    End Interface

    Public Class DocumentClass
        Implements Document
    End Class

End Namespace
