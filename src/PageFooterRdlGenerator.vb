''' <summary>
''' Builds the RDL objects for a report's page footer: a page-number textbox and a thin silver
''' horizontal line. Each object is filled as two parallel arrays, where Items holds the values and
''' ItemsElementName names, at the same index, which RDL element each value is. The line gets its
''' name from the miCellTextboxIndex counter, which the header builder also uses. Its style comes
''' from CreateReportPageFooterLineStyle, which wraps the border colour. Errors go to the parent
''' RdlGenerator's ReportManager log, and the partly filled object is still returned.
''' </summary>
Friend Class PageFooterRdlGenerator

    Private _reportGenerator As RdlGenerator = Nothing 'parent object
    Private _myName As String = "Pelvera RVM - PageFooterRdlGenerator"

    Public Const TEXTBOX_NAME As String = "Field"
    Public Const LINE_NAME As String = "Field"


    Private Const BORDER_COLOR_SILVER As String = "Silver"

    Public Sub New(ByVal reportGenerator As RdlGenerator)
        Try

            Me._reportGenerator = reportGenerator

        Catch ex As Exception
            Me._reportGenerator.ReportManager.WriteToLog(Me._myName, "New", Err.Number.ToString, ex.Message)
        End Try
    End Sub

    Friend Function CreateReportPageFooterCellTextPageNo() As Rdl.TextboxType
        Dim TextBox As New Rdl.TextboxType
        Dim BCanGrow As Boolean = True

        Try

            ' The name is fixed and does not advance miCellTextboxIndex, unlike the line here and
            ' the header elements.
            TextBox.Name = "testBox"
            ' The textbox starts 4in from the left and is 2.125in wide, so it ends at 6.125in. The
            ' value begins with = so it is evaluated per page; on page 2 of 5 it reads "Page  2 of
            ' 5", keeping the doubled spaces.
            TextBox.Items = New Object() {"4in", "0.525in", "2.125in", "0.25in", BCanGrow, "= ""Page  "" & Globals!PageNumber & "" of  "" & Globals!TotalPages"}
            TextBox.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.Height, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Value}

        Catch ex As Exception
            Me._reportGenerator.ReportManager.WriteToLog(Me._myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)

        End Try

        Return TextBox
    End Function

    Friend Function CreateReportPageFooterLine() As Rdl.LineType
        Dim Line As New Rdl.LineType
        Dim dblLeft As Double = 0
        Dim dblTop As Double = 0.4
        Dim dblWidth As Double = 5.595
        Dim dblHeight As Double = 0

        Try

            ' The counter is incremented before use, so a counter of 6 names this line Field7.
            ' Textboxes and lines share both the "Field" prefix and this counter.
            miCellTextboxIndex += 1
            Line.Name = LINE_NAME & miCellTextboxIndex

            ' Style sits at index 3 to pair with ItemsChoiceType11.Style in the name array below.
            Line.Items = New Object() {dblLeft & "in", dblTop & "in", dblWidth & "in", CreateReportPageFooterLineStyle(), dblHeight & "in"}
            Line.ItemsElementName = New Rdl.ItemsChoiceType11() {Rdl.ItemsChoiceType11.Left, Rdl.ItemsChoiceType11.Top, Rdl.ItemsChoiceType11.Width, Rdl.ItemsChoiceType11.Style, Rdl.ItemsChoiceType11.Height}
        Catch ex As Exception
            Me._reportGenerator.ReportManager.WriteToLog(Me._myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
        End Try

        Return Line

    End Function


    Friend Function CreateReportPageFooterLineStyle() As Rdl.StyleType
        Dim Style As New Rdl.StyleType
        Style.Items = New Object() {CreateReportPageFooterLineStyleBorderColor}
        Style.ItemsElementName = New Rdl.ItemsChoiceType5() {Rdl.ItemsChoiceType5.BorderColor}
        Return Style
    End Function

    Friend Function CreateReportPageFooterLineStyleBorderColor() As Rdl.BorderColorStyleWidthType
        Dim PageFooterLineStyleBorderColor As New Rdl.BorderColorStyleWidthType
        PageFooterLineStyleBorderColor.Items = New Object() {BORDER_COLOR_SILVER}
        ' Default applies the colour to every edge rather than to one named side.
        PageFooterLineStyleBorderColor.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}
        Return PageFooterLineStyleBorderColor
    End Function
End Class
