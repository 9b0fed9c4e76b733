Imports NOAH.Funktionen.funktionen
Imports NOAH.Funktionen.WinAPI
Imports NOAH.TwainLib
Imports System.ComponentModel

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

#Region "Membervariablen"

    Private components As System.ComponentModel.IContainer

    Private blnWaitForWord As Boolean = False                                           'Variable damit der Code nicht weiterläuft bevor Worddokument nicht vollständig geladen wurde
    Friend blnLoading As Boolean = False                                                'Wird als Ladeflag benötigt damit der UserLogin Dialog nicht mehrfach mit Updatemeldung aufpoppt.
    Friend fsLoadingScreen As Globales.FehlerStatus = Globales.FehlerStatus.OK          'Ladestatus der in der Splash Screen bei der Progessbar angezeigt wird.
    Friend strLoadingScreen As String = ""                                              'Fehlertext der beim Ladestart angezeigt wird.
    Friend lstErrorProviders As New List(Of ErrorProvider)


    Dim tw As New Twain
    Dim picnumber As Integer = 0


#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose still runs when disposing the components
        ' throws.
        Try
            ' Contained components are released only when disposing is True, meaning an explicit
            ' Dispose call and not the finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
