''' <summary>
''' Mono: DateTimePicker.Text nimmt beim Setzen nur das eigene Anzeigeformat an (ein Datum aus dem
''' Raster wie "01.01.2020 00:00:00" wirft) und liefert "" bis das Steuerelement angezeigt wurde.
''' Diese Auswahl setzt den Text wie unter Windows (Datum in der aktuellen Kultur) und liest ihn
''' im eigenen Format.
''' </summary>
Public Class Datumsauswahl
    Inherits DateTimePicker

    Public Overrides Property Text As String
        Get
            Return If(Format = DateTimePickerFormat.Custom, Value.ToString(CustomFormat), MyBase.Text)
        End Get
        Set(value As String)
            If String.IsNullOrEmpty(value) Then MyBase.Text = value Else Me.Value = Date.Parse(value)
        End Set
    End Property

End Class
