''' <summary>
''' Builds the RDL objects for a report's page header: a bold textbox showing the application name,
''' version and current date and time, with a thin silver inset line under it. Each object is filled
''' as parallel Items and ItemsElementName arrays that must stay index-aligned. The public textbox
''' and line methods pull their styles from the private Style builders, and the line style assembles
''' three border wrappers for style, width and colour. Both public elements advance the
''' miCellTextboxIndex counter shared with the footer line to get unique "Field" names. Errors are
''' logged through the parent RdlGenerator's ReportManager, and the partly filled object is still
''' returned.
''' </summary>
Friend Class PageHeaderRdlGenerator


    Private _reportGenerator As RdlGenerator 'parent object
    Private _myName As String = "Pelvera RVM - PageHeaderRdlGenerator"

    Public Const TEXTBOX_NAME As String = "Field"
    Public Const LINE_NAME As String = "Field"

    Public Sub New(ByVal reportGenerator As RdlGenerator)
        Try

            Me._reportGenerator = reportGenerator

        Catch ex As Exception
            Me._reportGenerator.ReportManager.WriteToLog(Me._myName, "New", Err.Number.ToString, ex.Message)
        End Try
    End Sub

    Friend Function CreateReportPageHeaderCellTextBoxApplicationName() As Rdl.TextboxType
        Dim BCanGrow As Boolean = True
        Dim PageHeaderCellTextBoxApplicationName As New Rdl.TextboxType
        Dim dblLeft As Double = 0.0
        Dim dblWidth As Double = 6.875
        Dim dblHeight As Double = 0.25
        Dim dblMarginTop As Double = 0.01

        Try

            ' Shares the counter with lines and the footer line, so a current value of 3 gives
            ' this textbox the name Field4.
            miCellTextboxIndex += 1
            PageHeaderCellTextBoxApplicationName.Name = TEXTBOX_NAME & miCellTextboxIndex


            ' The value has no leading =, so it is plain text fixed when the definition is built,
            ' not when a page renders. For example, name X and version 1.0 give "X 1.0,  "
            ' followed by the date text.
            PageHeaderCellTextBoxApplicationName.Items = New Object() {dblLeft & "in", Me._reportGenerator.ApplicationName.ToString & " " & Me._reportGenerator.ApplicationVersion.ToString & ",  " & Me._reportGenerator.CurrentDateTime.ToString, dblWidth & "in", CreateReportPageHeaderCellTextBoxApplicationNameStyle, BCanGrow, dblMarginTop & "in", dblHeight & "in"}
            ' This array must match the Items order position by position: index 1 is Value and
            ' index 3 is Style. Reordering one array without the other mislabels the values.
            PageHeaderCellTextBoxApplicationName.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.Style, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Height}

        Catch ex As Exception
            Me._reportGenerator.ReportManager.WriteToLog(Me._myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
        End Try

        Return PageHeaderCellTextBoxApplicationName
    End Function

    Private Function CreateReportPageHeaderCellTextBoxApplicationNameStyle() As Rdl.StyleType
        Dim PageHeaderCellTextBoxApplicationNameStyle As New Rdl.StyleType
        ' 700 is the numeric font weight for bold.
        Dim strFontWeight As String = "700"
        Dim strFontSize As String = "10pt"
        Dim strFontFamily As String = "Tahoma"
        Dim strPaddingLeft As String = "2pt"
        Dim strPaddingRight As String = "2pt"
        Dim strPaddingTop As String = "2pt"
        Dim strPaddingBottom As String = "2pt"

        Try

            ' PaddingBottom comes before PaddingRight both here and in the name array. Positions,
            ' not variable names, decide which padding each value sets.
            PageHeaderCellTextBoxApplicationNameStyle.Items = New Object() {strFontWeight, strFontSize, strFontFamily, strPaddingLeft, strPaddingBottom, strPaddingRight, strPaddingTop}
            PageHeaderCellTextBoxApplicationNameStyle.ItemsElementName = New Rdl.ItemsChoiceType5() {Rdl.ItemsChoiceType5.FontWeight, Rdl.ItemsChoiceType5.FontSize, Rdl.ItemsChoiceType5.FontFamily, Rdl.ItemsChoiceType5.PaddingLeft, Rdl.ItemsChoiceType5.PaddingBottom, Rdl.ItemsChoiceType5.PaddingRight, Rdl.ItemsChoiceType5.PaddingTop}

        Catch ex As Exception
            Me._reportGenerator.ReportManager.WriteToLog(Me._myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
        End Try

        Return PageHeaderCellTextBoxApplicationNameStyle
    End Function

    Friend Function CreateReportPageHeaderLine() As Rdl.LineType
        Dim dblLeft As Double = 0
        ' 0.26in is the textbox's 0.01in top plus its 0.25in height, so the line sits directly
        ' under the header text.
        Dim dblTop As Double = 0.26
        ' The line is narrower than the 6.875in textbox and has the same width as the footer line.
        Dim dblWidth As Double = 5.595
        Dim dblHeight As Double = 0
        Dim Line As New Rdl.LineType

        Try

            miCellTextboxIndex += 1
            Line.Name = LINE_NAME & miCellTextboxIndex

            ' Height 0 keeps the line horizontal.
            Line.Items = New Object() {dblLeft & "in", dblTop & "in", dblWidth & "in", dblHeight & "in", CreateReportPageHeaderLineStyle}
            Line.ItemsElementName = New Rdl.ItemsChoiceType11() {Rdl.ItemsChoiceType11.Left, Rdl.ItemsChoiceType11.Top, Rdl.ItemsChoiceType11.Width, Rdl.ItemsChoiceType11.Height, Rdl.ItemsChoiceType11.Style}

        Catch ex As Exception
            Me._reportGenerator.ReportManager.WriteToLog(Me._myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
        End Try

        Return Line

    End Function

    Private Function CreateReportPageHeaderLineStyle() As Rdl.StyleType
        Dim PageHeaderLineStyle As New Rdl.StyleType

        Try

            ' The three wrappers give an Inset style, a 0.25pt width and a Silver colour, each as
            ' the Default for all edges. Their order must match the name array.
            PageHeaderLineStyle.Items = New Object() {CreateReportPageHeaderLineStyleBorderStyle, CreateReportPageHeaderLineStyleBorderWidth, CreateReportPageHeaderLineStyleBorderColor}
            PageHeaderLineStyle.ItemsElementName = New Rdl.ItemsChoiceType5() {Rdl.ItemsChoiceType5.BorderStyle, Rdl.ItemsChoiceType5.BorderWidth, Rdl.ItemsChoiceType5.BorderColor}

        Catch ex As Exception
            Me._reportGenerator.ReportManager.WriteToLog(Me._myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
        End Try

        Return PageHeaderLineStyle
    End Function

    Private Function CreateReportPageHeaderLineStyleBorderStyle() As Rdl.BorderColorStyleWidthType
        Dim PageHeaderLineStyleBorderStyle As New Rdl.BorderColorStyleWidthType

        Try

            PageHeaderLineStyleBorderStyle.Items = New Object() {"Inset"}
            PageHeaderLineStyleBorderStyle.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}

        Catch ex As Exception
            Me._reportGenerator.ReportManager.WriteToLog(Me._myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
        End Try

        Return PageHeaderLineStyleBorderStyle
    End Function

    Private Function CreateReportPageHeaderLineStyleBorderWidth() As Rdl.BorderColorStyleWidthType
        Dim PageHeaderLineStyleBorderWidth As New Rdl.BorderColorStyleWidthType

        Try

            PageHeaderLineStyleBorderWidth.Items = New Object() {"0.25pt"}
            PageHeaderLineStyleBorderWidth.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}

        Catch ex As Exception
            Me._reportGenerator.ReportManager.WriteToLog(Me._myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
        End Try

        Return PageHeaderLineStyleBorderWidth
    End Function

    Private Function CreateReportPageHeaderLineStyleBorderColor() As Rdl.BorderColorStyleWidthType
        Dim PageHeaderLineStyleBorderColor As New Rdl.BorderColorStyleWidthType
        ' This is the same Silver as the footer's BORDER_COLOR_SILVER constant, written here as a
        ' literal.
        PageHeaderLineStyleBorderColor.Items = New Object() {"Silver"}
        PageHeaderLineStyleBorderColor.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}
        Return PageHeaderLineStyleBorderColor
    End Function

End Class
