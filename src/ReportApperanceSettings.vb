Friend Class ReportApperanceSettings
    Private _reportBorderLineColor As Color = SystemColors.Control

    Property BorderLineColor() As Color
        Get
            Return _reportBorderLineColor
        End Get
        Set(ByVal Value As Color)
            ' Color is a structure, so assigning Nothing stores Color.Empty rather than a
            ' null.
            _reportBorderLineColor = Value
        End Set
    End Property
End Class
