' Stand-in for the outside WinForms ribbon control library the main window's command bar is built
' with. Only the members the program uses, drawn with ordinary WinForms controls: a row of tab
' headers, below it the active tab's panels as captioned boxes with one button per item. A button of
' style DropDown opens a context menu listing its DropDownItems. No themes, no animation.

Namespace Global.System.Windows.Forms

    Public Enum RibbonButtonStyle
        Normal
        DropDown
    End Enum

    ''' <summary>
    ''' Collection of tabs, panels or items; every item added is reported to its owner, which then
    ''' rebuilds what it shows.
    ''' </summary>
    Public Class RibbonCollection(Of T)
        Inherits Global.System.Collections.ObjectModel.Collection(Of T)

        Private ReadOnly _geändert As Action

        Friend Sub New(geändert As Action)
            _geändert = geändert
        End Sub

        Public Sub AddRange(ParamArray items() As T)
            For Each i As T In items
                Add(i)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            _geändert()
        End Sub
    End Class

    ''' <summary>
    ''' The ribbon: a row of tab headers and the panels of the active tab, docked at the top.
    ''' </summary>
    Public Class Ribbon
        Inherits Control

        Private ReadOnly _kopfzeile As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 25, .WrapContents = False}
        ' Panels that do not fit side by side wrap to a further row, and the ribbon grows to show
        ' them all (no scroll bars hiding buttons).
        Private ReadOnly _körper As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
        Private _aktiv As RibbonTab

        Public ReadOnly Property Tabs As RibbonCollection(Of RibbonTab)
        Public Property Renderer As New RibbonProfessionalRenderer

        Public Sub New()
            Tabs = New RibbonCollection(Of RibbonTab)(AddressOf TabsGeändert)
            Dock = DockStyle.Top
            Height = 115
            Controls.Add(_körper)
            Controls.Add(_kopfzeile)
        End Sub

        ''' <summary>Switching the tab shows its panels.</summary>
        Public Property ActiveTab As RibbonTab
            Get
                Return _aktiv
            End Get
            Set(value As RibbonTab)
                _aktiv = value
                Zeigen()
            End Set
        End Property

        Private Sub TabsGeändert()
            If _aktiv Is Nothing OrElse Not Tabs.Contains(_aktiv) Then _aktiv = Tabs.FirstOrDefault()
            _kopfzeile.Controls.Clear()
            For Each t As RibbonTab In Tabs
                t.Besitzer = Me
                _kopfzeile.Controls.Add(t.Kopf)
            Next
            Zeigen()
        End Sub

        Friend Sub Zeigen()
            _körper.SuspendLayout()
            _körper.Controls.Clear()
            For Each t As RibbonTab In Tabs
                RibbonItem.Hervorheben(t.Kopf, t Is _aktiv)
            Next
            If _aktiv IsNot Nothing Then
                For Each p As RibbonPanel In _aktiv.Panels
                    _körper.Controls.Add(p.Kasten)
                Next
            End If
            _körper.ResumeLayout()
            HöheAnpassen()
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            HöheAnpassen()
        End Sub

        ''' <summary>Height of the tab row plus the panels as they wrap at the current width.</summary>
        Private Sub HöheAnpassen()
            Dim höhe As Integer = _kopfzeile.Height + _körper.GetPreferredSize(New System.Drawing.Size(Width, 0)).Height
            If Height <> höhe Then Height = höhe
        End Sub
    End Class

    ''' <summary>A tab: its header in the ribbon's top row and its panels.</summary>
    Public Class RibbonTab
        Friend Besitzer As Ribbon
        Friend ReadOnly Kopf As New Button With {.FlatStyle = FlatStyle.Flat, .Height = 22, .Margin = New Padding(2, 2, 0, 0)}

        Public ReadOnly Property Panels As RibbonCollection(Of RibbonPanel)

        Public Sub New()
            Panels = New RibbonCollection(Of RibbonPanel)(Sub() If Besitzer IsNot Nothing AndAlso Besitzer.ActiveTab Is Me Then Besitzer.Zeigen())
            RibbonItem.Hervorheben(Kopf, False)
            AddHandler Kopf.Click, Sub() If Besitzer IsNot Nothing Then Besitzer.ActiveTab = Me
        End Sub

        Public Property Text As String
            Get
                Return Kopf.Text
            End Get
            Set(value As String)
                Kopf.Text = value
                Kopf.Width = TextRenderer.MeasureText(value & "", Kopf.Font).Width + 16
            End Set
        End Property
    End Class

    ''' <summary>A panel: a captioned box holding its items; Enabled covers all it holds.</summary>
    Public Class RibbonPanel
        Friend ReadOnly Kasten As New GroupBox With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Margin = New Padding(2, 0, 2, 0)}
        Private ReadOnly _fläche As New FlowLayoutPanel With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .WrapContents = False, .Location = New System.Drawing.Point(3, 15)}

        Public ReadOnly Property Items As RibbonCollection(Of RibbonItem)

        Public Sub New()
            Items = New RibbonCollection(Of RibbonItem)(Sub() RibbonItem.Füllen(_fläche, Items, False))
            Kasten.Controls.Add(_fläche)
        End Sub

        Public Property Text As String
            Get
                Return Kasten.Text
            End Get
            Set(value As String)
                Kasten.Text = value
            End Set
        End Property

        Private _enabled As Boolean = True

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                ' Wie in der Ribbon-Bibliothek geht der Wert an die Einträge; ein danach eingeschalteter bleibt bedienbar.
                For Each it As RibbonItem In Items
                    it.Enabled = value
                    If TypeOf it Is RibbonItemGroup Then
                        For Each kind As RibbonItem In CType(it, RibbonItemGroup).Items : kind.Enabled = value : Next
                    End If
                Next
            End Set
        End Property
    End Class

    ''' <summary>Base of everything a panel, a group or a drop-down list holds.</summary>
    Public MustInherit Class RibbonItem
        Private _text As String
        Private _enabled As Boolean = True
        Private _image, _smallImage As Image
        Private _checked As Boolean
        ''' <summary>Shown small (inside a RibbonItemGroup).</summary>
        Friend Klein As Boolean

        Public Property Tag As Object
        Public Property ToolTip As String
        Public Property ToolTipTitle As String
        Public Property ToolTipImage As Image
        Public Property AltKey As String

        ''' <summary>The control that shows this item in a panel or group.</summary>
        Friend MustOverride ReadOnly Property Anzeige As Control

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                Zeigen()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                Zeigen()
            End Set
        End Property

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                Zeigen()
            End Set
        End Property

        Public Property SmallImage As Image
            Get
                Return _smallImage
            End Get
            Set(value As Image)
                _smallImage = value
                Zeigen()
            End Set
        End Property

        ''' <summary>Set only by code; drawn as pressed.</summary>
        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value
                Zeigen()
            End Set
        End Property

        Friend Overridable Sub Zeigen()
            Anzeige.Enabled = _enabled
        End Sub

        ''' <summary>Puts the controls of the items into a panel's or group's area.</summary>
        Friend Shared Sub Füllen(fläche As Control, items As IEnumerable(Of RibbonItem), klein As Boolean)
            fläche.SuspendLayout()
            fläche.Controls.Clear()
            For Each it As RibbonItem In items
                it.Klein = klein
                it.Zeigen()
                fläche.Controls.Add(it.Anzeige)
            Next
            fläche.ResumeLayout()
        End Sub

        ''' <summary>Draws a flat button as pressed or not.</summary>
        Friend Shared Sub Hervorheben(b As Button, gedrückt As Boolean)
            b.BackColor = If(gedrückt, Color.LightSteelBlue, SystemColors.Control)
            b.FlatAppearance.BorderSize = If(gedrückt, 1, 0)
        End Sub

        ''' <summary>The image, shrunk to at most größe pixels square.</summary>
        Friend Shared Function Bild(img As Image, größe As Integer) As Image
            If img Is Nothing OrElse (img.Width <= größe AndAlso img.Height <= größe) Then Return img
            Return New Bitmap(img, größe, größe)
        End Function
    End Class

    Public Class RibbonButton
        Inherits RibbonItem

        Private ReadOnly _knopf As New Button With {.FlatStyle = FlatStyle.Flat, .Margin = New Padding(1)}
        Private _style As RibbonButtonStyle
        ''' <summary>The drop-down list while it is (or was last) open.</summary>
        Friend DropDownMenü As ContextMenuStrip

        ' The list is built anew each time it opens, so a change needs no rebuild.
        Public ReadOnly Property DropDownItems As New RibbonCollection(Of RibbonItem)(Sub() Return)
        Public Property DropDownArrowSize As System.Drawing.Size
        Public Event Click As EventHandler

        Public Sub New()
            AddHandler _knopf.Click, AddressOf Gedrückt
            Zeigen()
        End Sub

        Friend Overrides ReadOnly Property Anzeige As Control
            Get
                Return _knopf
            End Get
        End Property

        Public Property Style As RibbonButtonStyle
            Get
                Return _style
            End Get
            Set(value As RibbonButtonStyle)
                _style = value
                Zeigen()
            End Set
        End Property

        Friend Overrides Sub Zeigen()
            MyBase.Zeigen()
            _knopf.Text = Text & If(_style = RibbonButtonStyle.DropDown, " ▼", "")
            Hervorheben(_knopf, Checked)
            Dim breite As Integer = TextRenderer.MeasureText(_knopf.Text, _knopf.Font).Width
            If Klein Then
                _knopf.Image = Bild(If(SmallImage, Image), 16)
                _knopf.TextImageRelation = TextImageRelation.ImageBeforeText
                _knopf.Size = New System.Drawing.Size(breite + If(_knopf.Image Is Nothing, 12, 32), 24)
            Else
                _knopf.Image = Bild(If(Image, SmallImage), 32)
                _knopf.TextImageRelation = TextImageRelation.ImageAboveText
                _knopf.Size = New System.Drawing.Size(Math.Max(breite + 12, 48), 58)
            End If
        End Sub

        ''' <summary>A click on the shown button: a drop-down button opens its list, any other raises Click.</summary>
        Private Sub Gedrückt(sender As Object, e As EventArgs)
            If _style = RibbonButtonStyle.DropDown Then
                DropDownÖffnen()
            Else
                OnClick(EventArgs.Empty)
            End If
        End Sub

        Private Sub DropDownÖffnen()
            If DropDownMenü IsNot Nothing Then DropDownMenü.Dispose()
            DropDownMenü = New ContextMenuStrip()
            For Each it As RibbonItem In DropDownItems
                If TypeOf it Is RibbonSeparator Then
                    DropDownMenü.Items.Add(New ToolStripSeparator())
                    Continue For
                End If
                Dim eintrag As New ToolStripMenuItem(it.Text, Bild(If(it.SmallImage, it.Image), 16)) With {
                    .Enabled = it.Enabled, .Checked = it.Checked, .Tag = it}
                AddHandler eintrag.Click, Sub(s, a) TryCast(CType(s, ToolStripItem).Tag, RibbonButton)?.OnClick(EventArgs.Empty)
                DropDownMenü.Items.Add(eintrag)
            Next
            DropDownMenü.Show(_knopf, New System.Drawing.Point(0, _knopf.Height))
        End Sub

        Public Sub CloseDropDown()
            If DropDownMenü IsNot Nothing Then DropDownMenü.Close()
        End Sub

        ''' <summary>Raises Click with this button as sender; a disabled button does nothing.</summary>
        Public Sub OnClick(e As EventArgs)
            If Enabled Then RaiseEvent Click(Me, e)
        End Sub
    End Class

    ''' <summary>Items stacked small inside a panel.</summary>
    Public Class RibbonItemGroup
        Inherits RibbonItem

        Private ReadOnly _fläche As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Margin = New Padding(1)}

        Public ReadOnly Property Items As RibbonCollection(Of RibbonItem)

        Public Sub New()
            Items = New RibbonCollection(Of RibbonItem)(Sub() Füllen(_fläche, Items, True))
        End Sub

        Friend Overrides ReadOnly Property Anzeige As Control
            Get
                Return _fläche
            End Get
        End Property
    End Class

    ''' <summary>A divider between the items of a panel or of a drop-down list.</summary>
    Public Class RibbonSeparator
        Inherits RibbonItem

        Private ReadOnly _linie As New Panel With {.BackColor = SystemColors.ControlDark, .Size = New System.Drawing.Size(1, 54), .Margin = New Padding(4, 3, 4, 3)}

        Friend Overrides ReadOnly Property Anzeige As Control
            Get
                Return _linie
            End Get
        End Property
    End Class

    Public Class RibbonProfessionalRenderer
        ''' <summary>Accepted and kept; the stand-in draws without themes.</summary>
        Public Property ColorTable As Object
    End Class

    Public Class RibbonProfesionalRendererColorTableBlack
    End Class

End Namespace
