''' <summary>
''' Holds shared string names for units, the log prefix, border styles and colors, plus two
''' module-level values that any code in the program can read and change.
''' </summary>
Module Constants
    Public Const UNIT_INCH As String = "in"
    Public Const UNIT_POINT As String = "pt"

    Public Const ERRLOG_PREFIX_NAME As String = "Pelvera RVM - "

    Public Const BORDERSTYLE_NONE As String = "None"
    Public Const BORDERSTYLE_INSET As String = "Inset"
    Public Const BORDERSTYLE_SOLID As String = "Solid"
    Public Const BORDERSTYLE_OUTSET As String = "Outset"
    Public Const BORDERSTYLE_DOTTED As String = "Dotted"
    Public Const BORDERSTYLE_DASHED As String = "Dashed"
    Public Const BORDERSTYLE_WINDOWINSET As String = "WindowInset"

    'Color display names
    Public Const COLOR_WHITE As String = "White"
    Public Const COLOR_RED As String = "Red"
    Public Const COLOR_ALICEBLUE As String = "AliceBlue"
    Public Const COLOR_LIGHTGREY As String = "LightGrey"
    Public Const COLOR_GAINSBORO As String = "Gainsboro"
    Public Const COLOR_SILVER As String = "Silver"

    ''' <summary>
    ''' As module members, this property and the field below each hold one value for the whole
    ''' program, not one per report.
    ''' </summary>
    Public Property dblCurrentTextboxTop As Double
    Public miCellTextboxIndex As Integer
End Module
