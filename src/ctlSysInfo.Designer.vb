<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlSysInfo
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lvMeldungen = New System.Windows.Forms.ListView()
        Me.colZeit = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colMeldung = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imgStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'lvMeldungen
        '
        Me.lvMeldungen.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colZeit, Me.colMeldung})
        Me.lvMeldungen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvMeldungen.FullRowSelect = True
        Me.lvMeldungen.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvMeldungen.HideSelection = False
        Me.lvMeldungen.Location = New System.Drawing.Point(0, 0)
        Me.lvMeldungen.MultiSelect = False
        Me.lvMeldungen.Name = "lvMeldungen"
        Me.lvMeldungen.ShowItemToolTips = True
        Me.lvMeldungen.Size = New System.Drawing.Size(600, 120)
        Me.lvMeldungen.SmallImageList = Me.imgStatus
        Me.lvMeldungen.TabIndex = 0
        Me.lvMeldungen.UseCompatibleStateImageBehavior = False
        Me.lvMeldungen.View = System.Windows.Forms.View.Details
        '
        'colZeit
        '
        Me.colZeit.Text = "Zeit"
        Me.colZeit.Width = 80
        '
        'colMeldung
        '
        Me.colMeldung.Text = "Meldung"
        Me.colMeldung.Width = 2000
        '
        'imgStatus
        '
        Me.imgStatus.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgStatus.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgStatus.TransparentColor = System.Drawing.Color.Transparent
        '
        'ctlSysInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lvMeldungen)
        Me.Name = "ctlSysInfo"
        Me.Size = New System.Drawing.Size(600, 120)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvMeldungen As System.Windows.Forms.ListView
    Friend WithEvents colZeit As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMeldung As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgStatus As System.Windows.Forms.ImageList

End Class
