' Builds the object tree for one report table from the RDL schema classes in the Rdl namespace: a
' header row, one detail row, a thin footer row, column widths, borders and optional sorting, all
' driven by the per-column settings in lstTableProperties. CreateBodyReportItemsTable is the entry
' point. It first merges the owning RdlGenerator's column choices into lstTableProperties, then
' calls the Create* builders, each of which nests the results of smaller builders. Most elements
' are filled as an Items array plus a parallel ItemsElementName array, where each entry names the
' element written for the item at the same position, so both arrays must keep the same order and
' length. Where a builder has a Try block, an exception is written to the generator's log and the
' element is returned as far as it was filled.
Imports System.Reflection

Friend Class TableRdlGenerator
    ''' <summary>
    ''' Scratch copy of one column's settings, used by ApplyTheAvailableTableProperties and
    ''' LoadInitialColumnDetails. An entry is read into it, changed and stored back into
    ''' lstTableProperties, so after either call it holds the last entry they touched.
    ''' </summary>
    Public TablePropertiesStructure As ReportSettings.TableProperties
    ''' <summary>
    ''' Border colour for the header and footer cells only. The table outline and the detail cells
    ''' use the fixed name DimGray instead.
    ''' </summary>
    Public ReportLineBorderColor As String = ""

    ''' <summary>
    ''' Owning generator. It supplies the dataset name, the header options, the parallel
    ''' column-settings lists, the first-run flag and the log writer.
    ''' </summary>
    Private _reportGenerator As RdlGenerator
    ''' <summary>
    ''' Source name passed as the first argument of every log entry written from this class.
    ''' </summary>
    Private _myName As String = "Pelvera RVM - TableRdlGenerator"

    ' Initialize constant.
    Private Const TABLE_NAME As String = "Table1"
    ''' <summary>
    ''' Group header textboxes are named with this prefix plus the column position, e.g.
    ''' GroupTextbox2 for the third column.
    ''' </summary>
    Private Const TABLE_GROUP_HEADER_TEXTBOX_NAME As String = "GroupTextbox"
    Private Const TABLE_GROUPING_NAME As String = "TableGroupingName1"
    ''' <summary>
    ''' Header textboxes are named "Field" plus the column position, and TEXTBOX_NAME below has the
    ''' same value. The header sort expressions and the detail value expressions therefore both
    ''' resolve to dataset fields Field0, Field1 and so on by position, not by column name.
    ''' </summary>
    Private Const TABLE_HEADER_TEXTBOX_NAME As String = "Field"
    Private Const TEXTBOX_NAME As String = "Field"
    ''' <summary>
    ''' All three hold the Field0 expression. CreateTableGroupGrouping puts the first two into
    ''' Parent and Label, and CreateTableGroupGroupingExpressions writes the same Field0 text as its
    ''' group expression.
    ''' </summary>
    Private Const TABLE_GROUPING_PARENTOBJECT_NAME As String = "=Fields!Field0.Value"
    Private Const TABLE_GROUPING_EXPRESSION As String = "=Fields!Field0.Value"
    Private Const TABLE_GROUP_SORTEXPRESSION As String = "=Fields!Field0.Value"
    Private Const TEXTALLIGN_LEFT As String = "Left"
    ''' <summary>
    ''' Fixed height of the single detail row; the header row is also 0.25 in, built from a Double
    ''' in CreateTableHeaderTableRow.
    ''' </summary>
    Private Const DETAILS_TABLE_ROW_HEIGHT As String = "0.25in"

    ' end of constant

    ''' <summary>
    ''' Write the table properties into rdl file to saved report file
    ''' </summary>
    Friend Function CreateBodyReportItemsTable() As Rdl.TableType

        ' The table object is returned after a failure as well, so a caller can receive it with
        ' Items never assigned.
        Dim objTable As New Rdl.TableType
        Dim dblTop As Double
        Dim dblHeight As Double
        Dim dblLeft As Double = 0

        ' Table height is fixed at 0.75 in regardless of the number of columns; the width is fixed
        ' separately at "2in" below.
        dblHeight = 0.75

        ' Top is placed 0.02 in below Constants.dblCurrentTextboxTop, so a current top of 1.5
        ' gives "1.52in".
        dblTop = Constants.dblCurrentTextboxTop + 0.02

        Const TABLE_TYPE_NOGROUP As String = "if nogroup"
        Const TABLE_TYPE_GROUP As String = "if group"
        ' stTableType is set to the no-group value here and not changed, so the Select Case below
        ' takes its first case and the table gets no TableGroups element.
        Dim stTableType As String = TABLE_TYPE_NOGROUP

        Try
            ' Must run before the builders below: it copies the width, hide, merge and sort
            ' choices into lstTableProperties, and CreateTableDetails and CreateTableColumns read
            ' those fields.
            ApplyTheAvailableTableProperties()

            ' Set the name of the table.
            objTable.Name = TABLE_NAME
            Select Case stTableType
                Case TABLE_TYPE_NOGROUP
                    ' The builders inside this array run left to right before anything is
                    ' assigned. An exception from any of them, including builders without their
                    ' own Try, lands in the Catch below and leaves objTable.Items unset.
                    objTable.Items = New Object() {dblLeft & "in", _reportGenerator.DatasetName, dblTop & "in", "2in", CreateTableDetails(), CreateTableStyle(), CreateTableHeader(), CreateTableColumns(), CreateTableFooter(), dblHeight & "in"}
                    ' Must match the ten items above position for position; adding or moving an
                    ' item means editing both arrays together.
                    objTable.ItemsElementName = New Rdl.ItemsChoiceType21() {Rdl.ItemsChoiceType21.Left, Rdl.ItemsChoiceType21.DataSetName, Rdl.ItemsChoiceType21.Top, Rdl.ItemsChoiceType21.Width, Rdl.ItemsChoiceType21.Details, Rdl.ItemsChoiceType21.Style, Rdl.ItemsChoiceType21.Header, Rdl.ItemsChoiceType21.TableColumns, Rdl.ItemsChoiceType21.Footer, Rdl.ItemsChoiceType21.Height}
            End Select
        Catch objException As Exception
            ' Err.Number holds the VB error code of the caught exception; together with the
            ' message it forms the log entry. Execution then continues to the Return.
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), objException.Message)
        End Try

        Return objTable
    End Function

    ''' <summary>
    ''' Add the Visibility details into rdl file
    ''' </summary>
    Friend Function CreateTableVisibility() As Rdl.VisibilityType

        Dim objTableVisibility As New Rdl.VisibilityType

        Try
            ' The single Hidden element carries the text TRUE, so whatever element receives this
            ' visibility starts hidden.
            objTableVisibility.Items = New Object() {"TRUE"}
            objTableVisibility.ItemsElementName = New Rdl.ItemsChoiceType9() {Rdl.ItemsChoiceType9.Hidden}

        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        End Try

        Return objTableVisibility
    End Function

    ''' <summary>
    ''' Add Style properties of Table into rdl file
    ''' </summary>
    Friend Function CreateTableStyle() As Rdl.StyleType

        Dim objTableStyle As New Rdl.StyleType

        Try
            ' Outline of the whole table: an inset border, 0.25pt wide, in DimGray, each from its
            ' own small builder. The three items pair in order with the three element names below.
            objTableStyle.Items = New Object() {CreateTableStyleBorderStyle(), CreateTableStyleBorderWidth(), CreateTableStyleBorderColor()}
            objTableStyle.ItemsElementName = New Rdl.ItemsChoiceType5() {Rdl.ItemsChoiceType5.BorderStyle, Rdl.ItemsChoiceType5.BorderWidth, Rdl.ItemsChoiceType5.BorderColor}
        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        End Try

        Return objTableStyle
    End Function

    ''' <summary>
    ''' Add Style Width of Table into rdl file
    ''' </summary>
    Friend Function CreateTableStyleBorderWidth() As Rdl.BorderColorStyleWidthType

        Dim objTableStyleBorderWidth As New Rdl.BorderColorStyleWidthType
        Try
            ' A value under Default applies to every side that has no side-specific value; none is
            ' set here, so all four sides get 0.25pt.
            objTableStyleBorderWidth.Items = New Object() {"0.25pt"}
            objTableStyleBorderWidth.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}

        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        End Try

        Return objTableStyleBorderWidth
    End Function

    ''' <summary>
    ''' Add Style BorderStyle of Table into rdl file
    ''' </summary>
    Friend Function CreateTableStyleBorderStyle() As Rdl.BorderColorStyleWidthType

        Dim objTableStyleBorderStyle As New Rdl.BorderColorStyleWidthType

        Try
            objTableStyleBorderStyle.Items = New Object() {"Inset"}
            objTableStyleBorderStyle.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}

        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        End Try

        Return objTableStyleBorderStyle
    End Function

    ''' <summary>
    ''' Add Style BorderColor of Table into rdl file
    ''' </summary>
    Friend Function CreateTableStyleBorderColor() As Rdl.BorderColorStyleWidthType

        Dim objTableStyleBorderColor As New Rdl.BorderColorStyleWidthType
        Try
            objTableStyleBorderColor.Items = New Object() {"DimGray"}
            objTableStyleBorderColor.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}

        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        End Try

        Return objTableStyleBorderColor
    End Function

    ''' <summary>
    ''' Add Header properties of Table into rdl file
    ''' </summary>
    Friend Function CreateTableHeader() As Rdl.HeaderType

        Dim objTableHeader As New Rdl.HeaderType

        Try
            ' Both flags are Booleans read from the generator. RepeatOnNewPage repeats the header
            ' row on each rendered page, and FixedHeader keeps it in view while the report is
            ' scrolled.
            objTableHeader.Items = New Object() {CreateTableHeaderTableRows(), _reportGenerator.IsRepeatTableHeaderRowsOnEachPage, _reportGenerator.IsTableHeaderVisibleWhenScrolling}
            objTableHeader.ItemsElementName = New Rdl.ItemsChoiceType20() {Rdl.ItemsChoiceType20.TableRows, Rdl.ItemsChoiceType20.RepeatOnNewPage, Rdl.ItemsChoiceType20.FixedHeader}

        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        End Try

        Return objTableHeader
    End Function

    ''' <summary>
    ''' Add table header rows property into rdl file
    ''' </summary>
    Friend Function CreateTableHeaderTableRows() As Rdl.TableRowsType

        Dim objTableHeaderTableRows As New Rdl.TableRowsType

        Try
            ' The header holds exactly one row.
            objTableHeaderTableRows.TableRow = New Rdl.TableRowType() {CreateTableHeaderTableRow()}
        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        End Try

        Return objTableHeaderTableRows
    End Function

    ''' <summary>
    ''' Add Table Header TabelRow into rdl
    ''' </summary>
    Friend Function CreateTableHeaderTableRow() As Rdl.TableRowType

        Dim objTableHeaderTableRow As New Rdl.TableRowType
        Dim dblHeight As Double

        dblHeight = 0.25

        ' Row items are the cells and the height string "0.25in"; only Items is filled for a row.
        objTableHeaderTableRow.Items = New Object() {CreateTableHeaderTableCells(), dblHeight & "in"}

        Return objTableHeaderTableRow
    End Function

    ''' <summary>
    '''Add TableHeader TableCell property into rdl file
    ''' </summary>
    Friend Function CreateTableHeaderTableCells() As Rdl.TableCellsType

        Dim objTableHeaderTableCells As New Rdl.TableCellsType
        Try
            ' ReDim to Count - 1 gives one cell per column. An empty list gives ReDim (-1), an
            ' empty array; a Nothing list throws, and the Catch below logs it.
            ReDim objTableHeaderTableCells.TableCell(lstTableProperties.Count - 1)

            ' The loop counter is the shared field Constants.miCellTextboxIndex rather than a
            ' local. This loop overwrites that field and leaves it at lstTableProperties.Count;
            ' the footer and group header loops do the same.
            For Constants.miCellTextboxIndex = 0 To lstTableProperties.Count - 1
                objTableHeaderTableCells.TableCell(Constants.miCellTextboxIndex) = CreateTableHeaderTableCell(lstTableProperties.Item(Constants.miCellTextboxIndex).ColumnName, Constants.miCellTextboxIndex)
            Next
        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        End Try

        Return objTableHeaderTableCells
    End Function

    ''' <summary>
    '''Add TableHeader TableCell property into rdl file
    ''' </summary>
    Friend Function CreateTableHeaderTableCell(ByVal fieldName As String, ByVal index As Integer) As Rdl.TableCellType

        Dim objTableHeaderTableCell As New Rdl.TableCellType
        objTableHeaderTableCell.Items = New Object() {CreateTableHeaderTableCellReportItems(fieldName, index)}

        Return objTableHeaderTableCell
    End Function

    ''' <summary>
    ''' Add TableHeader TableCellReportItems into rdl file
    ''' </summary>
    Friend Function CreateTableHeaderTableCellReportItems(ByVal fieldName As String, ByVal index As Integer) As Rdl.ReportItemsType

        Dim objTableHeaderTableCellReportItems As New Rdl.ReportItemsType
        objTableHeaderTableCellReportItems.Items = New Object() {CreateTableHeaderTableCellTextbox(fieldName, index)}

        Return objTableHeaderTableCellReportItems
    End Function

    ''' <summary>
    ''' Add TableHeaderTableCellTaxtBox into rdl file
    ''' </summary>
    Friend Function CreateTableHeaderTableCellTextbox(ByVal fieldName As String, ByVal index As Integer) As Rdl.TextboxType

        Dim objCanGrow As Boolean = True
        Dim objTableHeaderTableCellTextbox As New Rdl.TextboxType

        ' RDL requires each report item name to be unique. The distinct prefixes for header
        ' (Field), detail (FieldValue), footer (FooterTextbox) and group (GroupTextbox) textboxes,
        ' plus the column position, provide that.
        objTableHeaderTableCellTextbox.Name = TABLE_HEADER_TEXTBOX_NAME & index
        ' Value is the column name as literal text, and CanGrow lets a long name wrap to more
        ' lines. The UserSort makes the header an interactive sort toggle; the four items pair in
        ' order with the four element names below.
        objTableHeaderTableCellTextbox.Items = New Object() {fieldName, objCanGrow, CreateTableHeaderTableCellTextboxUserSort(index), CreateTableHeaderTableCellTextboxStyle()}
        objTableHeaderTableCellTextbox.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.UserSort, Rdl.ItemsChoiceType14.Style}

        Return objTableHeaderTableCellTextbox
    End Function

    ''' <summary>
    ''' Add TableHeaderTableCellTextBoxUserSort into rdl file 
    ''' </summary>
    Friend Function CreateTableHeaderTableCellTextboxUserSort(ByVal index As Integer) As Rdl.UserSortType

        Dim objTableHeaderTableCellTextboxUserSort As New Rdl.UserSortType

        ' Index 3 gives "=Fields!Field3.Value", so clicking the header sorts by the fourth dataset
        ' field.
        objTableHeaderTableCellTextboxUserSort.Items = New Object() {"=Fields!" & TABLE_HEADER_TEXTBOX_NAME & index & ".Value"}
        objTableHeaderTableCellTextboxUserSort.ItemsElementName = New Rdl.ItemsChoiceType13() {Rdl.ItemsChoiceType13.SortExpression}

        Return objTableHeaderTableCellTextboxUserSort
    End Function

    ''' <summary>
    ''' Add TableHeaderTableCellTextBoxStyle into rdl file
    ''' </summary>
    Friend Function CreateTableHeaderTableCellTextboxStyle() As Rdl.StyleType

        Dim objTableHeaderTableCellTextboxStyle As New Rdl.StyleType
        Dim strFontFamily As String
        Dim strFontSize As String
        Dim strFontWeight As String
        Dim strPaddingLeft As String
        Dim strPaddingRight As String
        Dim strPaddingBottom As String
        Dim strPaddingTop As String

        ' "700" is bold on the numeric font weight scale.
        strFontWeight = "700"
        strFontSize = "10pt"
        strPaddingLeft = "2pt"
        strFontFamily = "Tahoma"
        strPaddingBottom = "2pt"
        strPaddingRight = "2pt"
        strPaddingTop = "2pt"

        ' Items pair with the element names below by position, so "Gainsboro" is the
        ' BackgroundColor. It sits between PaddingBottom and PaddingRight; moving any entry means
        ' moving its name too.
        objTableHeaderTableCellTextboxStyle.Items = New Object() {CreateTableHeaderCellTextboxStyleBorderStyle(), strPaddingLeft, strPaddingBottom, "Gainsboro", strPaddingRight, strPaddingTop, strFontFamily, strFontWeight, strFontSize, CreateTableHeaderCellTextboxStyleBorderColor()}
        objTableHeaderTableCellTextboxStyle.ItemsElementName = New Rdl.ItemsChoiceType5() {Rdl.ItemsChoiceType5.BorderStyle, Rdl.ItemsChoiceType5.PaddingLeft, Rdl.ItemsChoiceType5.PaddingBottom, Rdl.ItemsChoiceType5.BackgroundColor, Rdl.ItemsChoiceType5.PaddingRight, Rdl.ItemsChoiceType5.PaddingTop, Rdl.ItemsChoiceType5.FontFamily, Rdl.ItemsChoiceType5.FontWeight, Rdl.ItemsChoiceType5.FontSize, Rdl.ItemsChoiceType5.BorderColor}

        Return objTableHeaderTableCellTextboxStyle
    End Function

    ''' <summary>
    ''' Add Tableadd HeaderCell TextboxStyleBorderStyle properties into rdl file
    ''' </summary>
    Friend Function CreateTableHeaderCellTextboxStyleBorderStyle() As Rdl.BorderColorStyleWidthType

        Dim objTableHeaderCellTextboxStyleBorderStyle As New Rdl.BorderColorStyleWidthType
        objTableHeaderCellTextboxStyleBorderStyle.Items = New Object() {"Inset"}
        objTableHeaderCellTextboxStyleBorderStyle.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}

        Return objTableHeaderCellTextboxStyleBorderStyle
    End Function

    ''' <summary>
    ''' Add TableHeader TextboxStyleBorderColor properties into rdl file
    ''' </summary>
    Friend Function CreateTableHeaderCellTextboxStyleBorderColor() As Rdl.BorderColorStyleWidthType

        Dim objTableHeaderCellTextboxStyleBorderColor As New Rdl.BorderColorStyleWidthType
        ' Uses the instance colour ReportLineBorderColor, so header borders follow the line colour
        ' taken from the generator.
        objTableHeaderCellTextboxStyleBorderColor.Items = New Object() {ReportLineBorderColor}
        objTableHeaderCellTextboxStyleBorderColor.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}

        Return objTableHeaderCellTextboxStyleBorderColor
    End Function

    ''' <summary>
    ''' Add table footer into rdl file
    ''' </summary>
    Friend Function CreateTableFooter() As Rdl.FooterType

        Dim objTableFooter As New Rdl.FooterType

        ' The footer holds one TableRows entry, named TableRows in the parallel array.
        objTableFooter.Items = New Object() {CreateTableFooterTableRows()}
        objTableFooter.ItemsElementName = New Rdl.ItemsChoiceType20() {Rdl.ItemsChoiceType20.TableRows}

        Return objTableFooter
    End Function

    ''' <summary>
    ''' Add TableFooterTableRows into rdl file
    ''' </summary>
    Friend Function CreateTableFooterTableRows() As Rdl.TableRowsType

        Dim objTableFooterTableRows As New Rdl.TableRowsType
        objTableFooterTableRows.TableRow = New Rdl.TableRowType() {CreateTableFooterTableRow()}

        Return objTableFooterTableRows
    End Function

    ''' <summary>
    ''' Add TableFooterTableRow into rdl file
    ''' </summary>
    Friend Function CreateTableFooterTableRow() As Rdl.TableRowType

        Dim objTableFooterTableRows As New Rdl.TableRowType
        Dim dblHeight As Double

        ' 0.03125 in is 1/32 inch, so the footer row is a thin strip whose borders close the table
        ' under the last detail row.
        dblHeight = 0.03125
        objTableFooterTableRows.Items = New Object() {CreateTableFooterTableCells(), dblHeight & "in"}

        Return objTableFooterTableRows
    End Function

    ''' <summary>
    ''' Add TableFooterTableCells into rdl file
    ''' </summary>
    Friend Function CreateTableFooterTableCells() As Rdl.TableCellsType

        Dim objTableFooterTableCells As New Rdl.TableCellsType

        ' Same per-column sizing as the header cells. There is no Try here, so a failure is caught
        ' and logged by CreateBodyReportItemsTable instead.
        ReDim objTableFooterTableCells.TableCell(lstTableProperties.Count - 1)

        For Constants.miCellTextboxIndex = 0 To lstTableProperties.Count - 1
            objTableFooterTableCells.TableCell(Constants.miCellTextboxIndex) = CreateTableFooterTableCell(lstTableProperties(Constants.miCellTextboxIndex).ColumnName, Constants.miCellTextboxIndex)
        Next

        Return objTableFooterTableCells
    End Function

    ''' <summary>
    ''' Add TableFooterTableCell into rdl file
    ''' </summary>
    Friend Function CreateTableFooterTableCell(ByVal fieldName As String, ByVal index As Integer) As Rdl.TableCellType

        Dim objTableFooterTableCell As New Rdl.TableCellType

        objTableFooterTableCell.Items = New Object() {CreateTableFooterTableCellReportItems(fieldName, index)}

        Return objTableFooterTableCell
    End Function

    ''' <summary>
    ''' Add TableFooterTableCellReportItems into rdl file
    ''' </summary>
    Friend Function CreateTableFooterTableCellReportItems(ByVal fieldName As String, ByVal index As Integer) As Rdl.ReportItemsType

        Dim objTableFooterTableCellReportItems As New Rdl.ReportItemsType

        objTableFooterTableCellReportItems.Items = New Object() {CreateTableFooterTableCellTextbox(fieldName, index)}

        Return objTableFooterTableCellReportItems
    End Function

    ''' <summary>
    ''' Add TableFooterTableCellTextbox into rdl file
    ''' </summary>
    Friend Function CreateTableFooterTableCellTextbox(ByVal fieldName As String, ByVal index As Integer) As Rdl.TextboxType

        Dim objCanGrow As Boolean = True
        Dim objTableFooterTableCellTextbox As New Rdl.TextboxType

        ' index is ByVal, so raising it changes only the name built here: column 0 becomes
        ' FooterTextbox1 and column 2 becomes FooterTextbox3.
        index += 1

        objTableFooterTableCellTextbox.Name = "FooterTextbox" & index
        ' Value is a single space, so the cell shows no text and exists to carry its borders.
        objTableFooterTableCellTextbox.Items = New Object() {" ", objCanGrow, CreateTableFooterTableCellTextboxStyle()}
        objTableFooterTableCellTextbox.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Style}

        Return objTableFooterTableCellTextbox
    End Function

    ''' <summary>
    ''' Add TableFooterTableCellTextboxStyle into  rdl file
    ''' </summary>
    Friend Function CreateTableFooterTableCellTextboxStyle() As Rdl.StyleType

        Dim objTableFooterTableCellTextboxStyle As New Rdl.StyleType
        Dim strFontFamily As String
        Dim strFontSize As String
        Dim strFontWeight As String
        Dim strPaddingLeft As String
        Dim strPaddingRight As String
        Dim strPaddingBottom As String
        Dim strPaddingTop As String

        strFontWeight = "700"
        strFontSize = "12pt"
        strPaddingLeft = "2pt"
        strFontFamily = "Tahoma"
        strPaddingBottom = "2pt"
        strPaddingRight = "2pt"
        strPaddingTop = "2pt"

        ' Ten items pair with the ten element names below in the same order.
        objTableFooterTableCellTextboxStyle.Items = New Object() {CreateTableFooterCellTextboxStyleBorderStyle(), CreateTableFooterCellTextboxStyleBorderWidth(), strPaddingLeft, strPaddingBottom, strPaddingRight, strPaddingTop, strFontFamily, strFontWeight, strFontSize, CreateTableFooterCellTextboxStyleBorderColor()}
        objTableFooterTableCellTextboxStyle.ItemsElementName = New Rdl.ItemsChoiceType5() {Rdl.ItemsChoiceType5.BorderStyle, Rdl.ItemsChoiceType5.BorderWidth, Rdl.ItemsChoiceType5.PaddingLeft, Rdl.ItemsChoiceType5.PaddingBottom, Rdl.ItemsChoiceType5.PaddingRight, Rdl.ItemsChoiceType5.PaddingTop, Rdl.ItemsChoiceType5.FontFamily, Rdl.ItemsChoiceType5.FontWeight, Rdl.ItemsChoiceType5.FontSize, Rdl.ItemsChoiceType5.BorderColor}

        Return objTableFooterTableCellTextboxStyle
    End Function

    ''' <summary>
    ''' Add FooterTableCellTextboxStyle BorderColor into rdl file
    ''' </summary>
    Friend Function CreateTableFooterCellTextboxStyleBorderColor() As Rdl.BorderColorStyleWidthType

        Dim objTableFooterCellTextboxStyleBorderColor As New Rdl.BorderColorStyleWidthType
        ' Same instance colour as the header borders.
        objTableFooterCellTextboxStyleBorderColor.Items = New Object() {ReportLineBorderColor}
        objTableFooterCellTextboxStyleBorderColor.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}

        Return objTableFooterCellTextboxStyleBorderColor
    End Function

    ''' <summary>
    ''' Add FooterTableCellTextboxStyle BorderStyle into rdl file
    ''' </summary>
    Friend Function CreateTableFooterCellTextboxStyleBorderStyle() As Rdl.BorderColorStyleWidthType

        Dim objTableFooterCellTextboxStyleBorderStyle As New Rdl.BorderColorStyleWidthType
        ' Default None and Top None leave no line between the last detail row and this row. Left,
        ' Right and Bottom Inset close the table's sides and base.
        objTableFooterCellTextboxStyleBorderStyle.Items = New Object() {"None", "None", "Inset", "Inset", "Inset"}
        objTableFooterCellTextboxStyleBorderStyle.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default, Rdl.ItemsChoiceType3.Top, Rdl.ItemsChoiceType3.Left, Rdl.ItemsChoiceType3.Right, Rdl.ItemsChoiceType3.Bottom}

        Return objTableFooterCellTextboxStyleBorderStyle
    End Function

    ''' <summary>
    ''' Add FooterTableCellTextboxStyle BorderWidth into rdl file
    ''' </summary>
    Friend Function CreateTableFooterCellTextboxStyleBorderWidth() As Rdl.BorderColorStyleWidthType

        Dim objTableFooterCellTextboxStyleBorderWidth As New Rdl.BorderColorStyleWidthType
        objTableFooterCellTextboxStyleBorderWidth.Items = New Object() {"0.25pt"}
        objTableFooterCellTextboxStyleBorderWidth.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}

        Return objTableFooterCellTextboxStyleBorderWidth
    End Function

    ''' <summary>
    ''' Add Taledetail property into rdl file
    ''' </summary>
    Friend Function CreateTableDetails() As Rdl.DetailsType

        Dim objTableDetails As New Rdl.DetailsType
        ' -1 means no column asked for sorting.
        Dim intSortOnColumnIndex As Integer = -1
        Dim isSortByAscendingOrder As Boolean = True
        Dim i As Integer

        Try
            ' Scans every column without stopping, so if several are flagged the last one wins.
            ' For example, flags on columns 1 and 3 sort on column 3 with that column's direction.
            For i = 0 To lstTableProperties.Count - 1

                If lstTableProperties(i).IsSortOnThisColumn = True Then
                    intSortOnColumnIndex = i
                    isSortByAscendingOrder = lstTableProperties(i).IsSortByAscendingOrder
                End If
            Next

            ' Without a sort column, Details holds only the rows; otherwise a Sorting element
            ' follows them.
            If intSortOnColumnIndex = -1 Then
                objTableDetails.Items = New Object() {CreateTableDetailsTableRows()}
            Else
                objTableDetails.Items = New Object() {CreateTableDetailsTableRows(), CreateTableGroupSorting(intSortOnColumnIndex, isSortByAscendingOrder)}
            End If

        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        End Try

        Return objTableDetails
    End Function

    ''' <summary>
    ''' Add table details TableRows property into rdl file
    ''' </summary>
    Friend Function CreateTableDetailsTableRows() As Rdl.TableRowsType

        Dim objTableDetailsTableRows As New Rdl.TableRowsType
        ' The details section holds a single row, which repeats once per dataset row.
        objTableDetailsTableRows.TableRow = New Rdl.TableRowType() {CreateTableDetailsTableRow()}

        Return objTableDetailsTableRows
    End Function

    ''' <summary>
    ''' Add table details TableRow property into rdl file
    ''' </summary>
    Friend Function CreateTableDetailsTableRow() As Rdl.TableRowType

        Dim objTableDetailsTableRow As New Rdl.TableRowType
        objTableDetailsTableRow.Items = New Object() {CreateTableDetailsTableCells(), DETAILS_TABLE_ROW_HEIGHT}

        Return objTableDetailsTableRow
    End Function

    ''' <summary>
    ''' Add table details TableCells property into rdl file
    ''' </summary>
    Friend Function CreateTableDetailsTableCells() As Rdl.TableCellsType

        Dim objTableDetailsTableCells As New Rdl.TableCellsType
        Dim index As Integer
        Try
            ReDim objTableDetailsTableCells.TableCell(lstTableProperties.Count - 1)

            For index = 0 To lstTableProperties.Count - 1
                ' Passes the column position plus the hide and merge flags set by
                ' ApplyTheAvailableTableProperties or LoadInitialColumnDetails.
                objTableDetailsTableCells.TableCell(index) = CreateTableDetailsTableCell(index, lstTableProperties.Item(index).ColumnName, lstTableProperties.Item(index).IsHideRepeatedValues, lstTableProperties.Item(index).IsMergeCells)
            Next

        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        End Try

        Return objTableDetailsTableCells
    End Function

    ''' <summary>
    ''' Add Table Tabledetail TableCell property into Rdl file
    ''' </summary>
    Friend Function CreateTableDetailsTableCell(ByVal index As Integer, ByVal fieldName As String, ByVal isHideRepeatedValues As Boolean, ByVal isMergeCells As Boolean) As Rdl.TableCellType

        Dim objTableDetailsTableCell As New Rdl.TableCellType
        objTableDetailsTableCell.Items = New Object() {CreateTableDetailsTableCellReportItems(index, fieldName, isHideRepeatedValues, isMergeCells)}

        Return objTableDetailsTableCell
    End Function

    ''' <summary>
    ''' Add Table Tabledetail TableCellReportItems property into Rdl file
    ''' </summary>
    Friend Function CreateTableDetailsTableCellReportItems(ByVal index As Integer, ByVal fieldName As String, ByVal isHideRepeatedValues As Boolean, ByVal isMergeCells As Boolean) As Rdl.ReportItemsType

        Dim objTableDetailsTableCellReportItems As New Rdl.ReportItemsType
        objTableDetailsTableCellReportItems.Items = New Object() {CreateTableDetailsTableCellTextbox(index, fieldName, isHideRepeatedValues, isMergeCells)}

        Return objTableDetailsTableCellReportItems
    End Function

    ''' <summary>
    ''' Add Table Tabledetail TableCellTextbox property into Rdl file
    ''' </summary>
    Friend Function CreateTableDetailsTableCellTextbox(ByVal index As Integer, ByVal fieldName As String, ByVal isHideRepeatedValues As Boolean, ByVal isMergeCells As Boolean) As Rdl.TextboxType

        Dim objTableDetailsTableCellTextbox As New Rdl.TextboxType
        Dim strConditionalText As String
        Dim columnIndex As Integer
        Dim objCanGrow As Boolean = True
        ' Plain value expression for this column, e.g. index 2 gives "=Fields!Field2.Value".
        Dim stTableFieldName As String = "=Fields!" & TEXTBOX_NAME & index & ".Value"

        objTableDetailsTableCellTextbox.Name = "FieldValue" & index

        ' Starts as Nothing. In VB a Nothing string compares equal to "", so the first pass of the
        ' loop takes the first branch.
        strConditionalText = Nothing
        ' Walks from this column down to column 0 and joins one test per column with "and". Each
        ' test is true when the field equals its value in the previous row. For index 2 the text
        ' tests Field2, then Field1, then Field0; for index 0 it holds only the Field0 test.
        For columnIndex = index To 0 Step -1
            If strConditionalText = "" Then
                strConditionalText = "(Fields!" & TEXTBOX_NAME & columnIndex & ".Value = previous(Fields!" & TEXTBOX_NAME & columnIndex & ".Value)) "
            Else
                strConditionalText = strConditionalText & " and " & "(Fields!" & TEXTBOX_NAME & columnIndex & ".Value = previous(Fields!" & TEXTBOX_NAME & columnIndex & ".Value)) "
            End If
        Next

        If isHideRepeatedValues = True Then
            ' The iif blanks the cell only when this column and every column to its left repeat
            ' the previous row, so a value is shown again whenever any column to its left changes.
            ' Example: (A,X) followed by (A,X) blanks X in the second row, but (B,X) after (A,X)
            ' shows X.
            objTableDetailsTableCellTextbox.Items = New Object() {"=iif(" & strConditionalText & ", """", Fields!" & TEXTBOX_NAME & index & ".Value)", CreateTableDetailsTableCellTextboxStyle(index, isHideRepeatedValues, isMergeCells), objCanGrow}
            objTableDetailsTableCellTextbox.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Style, Rdl.ItemsChoiceType14.CanGrow}
        Else
            ' When repeats are shown, the cell holds the plain field value. The element order
            ' Value, Style, CanGrow is the same in both branches.
            objTableDetailsTableCellTextbox.Items = New Object() {stTableFieldName, CreateTableDetailsTableCellTextboxStyle(index, isHideRepeatedValues, isMergeCells), objCanGrow}
            objTableDetailsTableCellTextbox.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Style, Rdl.ItemsChoiceType14.CanGrow}
        End If

        Return objTableDetailsTableCellTextbox
    End Function

    ''' <summary>
    ''' Add Table TableDetailTableCellTextboxStyle into rdl file
    ''' </summary>
    Friend Function CreateTableDetailsTableCellTextboxStyle(ByVal index As Integer, ByVal isHideRepeatedValues As Boolean, ByVal isMergeCells As Boolean) As Rdl.StyleType

        Dim objTableDetailsTableCellTextboxStyle As New Rdl.StyleType
        Dim strFontFamily As String
        Dim strPaddingBottom As String
        Dim strPaddingLeft As String = "2pt"

        strFontFamily = "Tahoma"
        strPaddingBottom = "2pt"

        Dim strPaddingRight As String = "2pt"
        Dim strPaddingTop As String = "2pt"

        ' Nine items pair with nine element names in order. TextAlign is Left, and the border
        ' style, width and colour come from per-cell builders that receive the column position.
        objTableDetailsTableCellTextboxStyle.Items = New Object() {CreateTableCellTextboxStyleBorderStyle(index, isHideRepeatedValues, isMergeCells), CreateTableCellTextboxStyleBorderWidth(index), strPaddingLeft, strFontFamily, strPaddingBottom, TEXTALLIGN_LEFT, strPaddingRight, strPaddingTop, CreateTableCellTextboxStyleBorderColor(index)}
        objTableDetailsTableCellTextboxStyle.ItemsElementName = New Rdl.ItemsChoiceType5() {Rdl.ItemsChoiceType5.BorderStyle, Rdl.ItemsChoiceType5.BorderWidth, Rdl.ItemsChoiceType5.PaddingLeft, Rdl.ItemsChoiceType5.FontFamily, Rdl.ItemsChoiceType5.PaddingBottom, Rdl.ItemsChoiceType5.TextAlign, Rdl.ItemsChoiceType5.PaddingRight, Rdl.ItemsChoiceType5.PaddingTop, Rdl.ItemsChoiceType5.BorderColor}

        Return objTableDetailsTableCellTextboxStyle
    End Function

    ''' <summary>
    ''' Add Table TableDetailTableCellTextboxStyle BorderWidth into rdl file
    ''' </summary>
    Friend Function CreateTableCellTextboxStyleBorderWidth(ByVal index As Integer) As Rdl.BorderColorStyleWidthType

        Dim objTableCellTextboxStyleBorderWidth As New Rdl.BorderColorStyleWidthType
        Dim dblBorderTextboxStyleWidth As Double

        dblBorderTextboxStyleWidth = 0.25
        ' 0.25 joined with "pt" gives "0.25pt".
        objTableCellTextboxStyleBorderWidth.Items = New Object() {dblBorderTextboxStyleWidth & "pt"}
        objTableCellTextboxStyleBorderWidth.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}

        Return objTableCellTextboxStyleBorderWidth
    End Function

    ''' <summary>
    ''' Add TableTableDetailTextboxStyle BorderStyle into rdl file
    ''' </summary>
    Friend Function CreateTableCellTextboxStyleBorderStyle(ByVal index As Integer, ByVal isHideRepeatedValues As Boolean, ByVal isMergeCells As Boolean) As Rdl.BorderColorStyleWidthType

        Dim objTableCellTextboxStyleBorderStyle As New Rdl.BorderColorStyleWidthType
        Dim strConditionalText As String
        Dim columnIndex As Integer

        ' With merging on, the same chain of previous-row tests as in
        ' CreateTableDetailsTableCellTextbox decides the top border.
        If isMergeCells = True Then
            'Merge cells covered code
            strConditionalText = Nothing
            For columnIndex = index To 0 Step -1
                If strConditionalText = "" Then
                    strConditionalText = "(Fields!" & TEXTBOX_NAME & columnIndex & ".Value = previous(Fields!" & TEXTBOX_NAME & columnIndex & ".Value)) "
                Else
                    strConditionalText = strConditionalText & " and " & "(Fields!" & TEXTBOX_NAME & columnIndex & ".Value = previous(Fields!" & TEXTBOX_NAME & columnIndex & ".Value)) "
                End If
            Next

            ' Bottom is None, and Top becomes None when this column and all columns to its left
            ' repeat the previous row. A run of repeated rows then shows no horizontal lines
            ' inside it and reads as one merged cell; the next differing row gets an Inset top
            ' that closes the run. Items pair with Bottom, Top, Left, Right in that order.
            objTableCellTextboxStyleBorderStyle.Items = New Object() {"None", "=iif(" & strConditionalText & ", ""None"" , ""Inset"")", "Inset", "Inset"}
            objTableCellTextboxStyleBorderStyle.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Bottom, Rdl.ItemsChoiceType3.Top, Rdl.ItemsChoiceType3.Left, Rdl.ItemsChoiceType3.Right}
        Else
            'Merge cells not covered
            objTableCellTextboxStyleBorderStyle.Items = New Object() {"Inset", "Inset", "Inset", "Inset"}
            ' Without merging all four sides are Inset, giving a full grid.
            objTableCellTextboxStyleBorderStyle.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Bottom, Rdl.ItemsChoiceType3.Top, Rdl.ItemsChoiceType3.Left, Rdl.ItemsChoiceType3.Right}
        End If

        Return objTableCellTextboxStyleBorderStyle
    End Function

    ''' <summary>
    ''' Add TableDetailTableCellTextboxStyleBorderColor into rdl file
    ''' </summary>
    Friend Function CreateTableCellTextboxStyleBorderColor(ByVal index As Integer) As Rdl.BorderColorStyleWidthType

        Dim objTableCellTextboxStyleBorderColor As New Rdl.BorderColorStyleWidthType

        ' Detail cell borders use the fixed name DimGray, not ReportLineBorderColor.
        objTableCellTextboxStyleBorderColor.Items = New Object() {"DimGray"}
        objTableCellTextboxStyleBorderColor.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}

        Return objTableCellTextboxStyleBorderColor
    End Function

    ''' <summary>
    ''' Add Table tabledetails TableGroup property into rdl file
    ''' </summary>
    Friend Function CreateTableGroupSorting(ByVal sortByColumnIndex As Integer, ByVal isSortByAscendingOrder As Boolean) As Rdl.SortingType

        Dim objTableGroupSorting As New Rdl.SortingType
        ' Sorting holds a single SortBy.
        objTableGroupSorting.SortBy = New Rdl.SortByType() {CreateTableGroupSortingSortBy(sortByColumnIndex, isSortByAscendingOrder)}

        Return objTableGroupSorting
    End Function

    ''' <summary>
    ''' Add Table tabledetails TableGroup SroupBY property into rdl file
    ''' </summary>
    Friend Function CreateTableGroupSortingSortBy(ByVal sortByColumnIndex As Integer, ByVal isSortByAscendingOrder As Boolean) As Rdl.SortByType

        Dim objTableGroupSortingSortBy As New Rdl.SortByType
        Dim stSortByColumnName As String

        stSortByColumnName = Nothing
        ' Sorts by position: column 1 gives "=Fields!Field1.Value".
        stSortByColumnName = "=Fields!" & TEXTBOX_NAME & sortByColumnIndex & ".Value"

        If isSortByAscendingOrder = True Then
            ' Items holds the expression first and then the direction; no ItemsElementName is
            ' filled for SortBy.
            objTableGroupSortingSortBy.Items = New Object() {stSortByColumnName, Rdl.SortByTypeDirection.Ascending}
        Else
            objTableGroupSortingSortBy.Items = New Object() {stSortByColumnName, Rdl.SortByTypeDirection.Descending}
        End If

        Return objTableGroupSortingSortBy
    End Function

    ''' <summary>
    ''' Add Table tableColumns TableColumnType property into rdl file
    ''' </summary>
    Friend Function CreateTableColumns() As Rdl.TableColumnsType

        Dim objTableColumns As New Rdl.TableColumnsType
        Dim index As Integer

        Try
            ' One column per entry, with widths from ColumnWidth. For example, widths 1, 1.5 and 2
            ' give "1in", "1.5in" and "2in".
            ReDim objTableColumns.TableColumn(lstTableProperties.Count - 1)

            For index = 0 To lstTableProperties.Count - 1
                objTableColumns.TableColumn(index) = CreateTableColumn(lstTableProperties.Item(index).ColumnWidth)
            Next

        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        End Try

        Return objTableColumns
    End Function

    ''' <summary>
    ''' Add tableColumn Width property into rdl file
    ''' </summary>
    ''' <param name="dblTableColumnWidth">Width of each cell must be assigned in double value</param>
    ''' <remarks>Cell Width can be assigned only by using 'inches' only.</remarks>
    Friend Function CreateTableColumn(Optional ByVal dblTableColumnWidth As Double = 2) As Rdl.TableColumnType

        Dim objTableColumn As New Rdl.TableColumnType

        ' Without an argument the Optional default of 2 gives "2in"; 1.25 gives "1.25in".
        objTableColumn.Items = New Object() {dblTableColumnWidth & "in"}

        Return objTableColumn
    End Function

    ''' <summary>
    ''' Add Table TableGroup property into rdl file
    ''' </summary>
    Friend Function CreateTableGroups() As Rdl.TableGroupsType

        Dim objTableGroups As New Rdl.TableGroupsType
        ' One group whose only content is a header row. The Grouping element that would say what
        ' to group on is built separately by CreateTableGroupGrouping and is not attached here.
        objTableGroups.TableGroup = New Rdl.TableGroupType() {CreateTableGroup()}

        Return objTableGroups
    End Function

    ''' <summary>
    ''' Add Table TableGroupType property into rdl file
    ''' </summary>
    Friend Function CreateTableGroup() As Rdl.TableGroupType

        Dim objTableGroup As New Rdl.TableGroupType
        objTableGroup.Items = New Object() {CreateTableGroupHeader()}

        Return objTableGroup
    End Function

    ''' <summary>
    ''' Add TableGroup Header property into rdl file
    ''' </summary>
    Friend Function CreateTableGroupHeader() As Rdl.HeaderType

        Dim objTableGroupHeader As New Rdl.HeaderType
        objTableGroupHeader.Items = New Object() {CreateTableGroupHeaderTableRows()}
        objTableGroupHeader.ItemsElementName = New Rdl.ItemsChoiceType20() {Rdl.ItemsChoiceType20.TableRows}

        Return objTableGroupHeader
    End Function

    ''' <summary>
    ''' Add TableGroup HeaderTableRows property into rdl file
    ''' </summary>
    Friend Function CreateTableGroupHeaderTableRows() As Rdl.TableRowsType

        Dim objTableGroupHeaderTableRows As New Rdl.TableRowsType
        objTableGroupHeaderTableRows.TableRow = New Rdl.TableRowType() {CreateTableGroupHeaderTableRow()}

        Return objTableGroupHeaderTableRows
    End Function

    ''' <summary>
    ''' Add TableGroup Header TableRow property into rdl file
    ''' </summary>
    Friend Function CreateTableGroupHeaderTableRow() As Rdl.TableRowType

        Dim objTableGroupHeaderTableRow As New Rdl.TableRowType
        Dim dblHeight As Double
        ' 0.03 in high, a thin strip whose bottom border marks the start of each group.
        dblHeight = 0.03

        objTableGroupHeaderTableRow.Items = New Object() {CreateTableGroupHeaderTableCells(), dblHeight & "in"}

        Return objTableGroupHeaderTableRow
    End Function

    ''' <summary>
    ''' Add TableGroup HeaderTableCells into rdl file
    ''' </summary>
    Friend Function CreateTableGroupHeaderTableCells() As Rdl.TableCellsType

        Dim objTableGroupHeaderTableCells As New Rdl.TableCellsType

        ' Same per-column sizing and shared loop counter as the header and footer cells, with no
        ' Try of its own.
        ReDim objTableGroupHeaderTableCells.TableCell(lstTableProperties.Count - 1)

        For Constants.miCellTextboxIndex = 0 To lstTableProperties.Count - 1
            objTableGroupHeaderTableCells.TableCell(Constants.miCellTextboxIndex) = CreateTableGroupHeaderTableCell(lstTableProperties(Constants.miCellTextboxIndex).ColumnName, Constants.miCellTextboxIndex)
        Next

        Return objTableGroupHeaderTableCells
    End Function

    ''' <summary>
    ''' Add TableGroup HeaderTableCell into rdl file
    ''' </summary>
    Friend Function CreateTableGroupHeaderTableCell(ByVal fieldName As String, ByVal index As Integer) As Rdl.TableCellType

        Dim objTableGroupHeaderTableCell As New Rdl.TableCellType
        objTableGroupHeaderTableCell.Items = New Object() {CreateTableGroupHeaderTableCellReportItems(fieldName, index)}

        Return objTableGroupHeaderTableCell
    End Function

    ''' <summary>
    ''' Add TableGroup HeaderTableCellReportItems into rdl file
    ''' </summary>
    Friend Function CreateTableGroupHeaderTableCellReportItems(ByVal fieldName As String, ByVal index As Integer) As Rdl.ReportItemsType

        Dim objTableGroupHeaderTableCellReportItems As New Rdl.ReportItemsType
        objTableGroupHeaderTableCellReportItems.Items = New Object() {CreateTableGroupHeaderTableCellTextbox(fieldName, index)}

        Return objTableGroupHeaderTableCellReportItems
    End Function

    ''' <summary>
    ''' Add TableGroup HeaderTableCellTextbox into rdl file
    ''' </summary>
    Friend Function CreateTableGroupHeaderTableCellTextbox(ByVal fieldName As String, ByVal index As Integer) As Rdl.TextboxType

        Dim objTableGroupHeaderTableCellTextbox As New Rdl.TextboxType
        Dim objCanGrow As Boolean = True
        Dim stTextboxName As String

        ' Empty value, so the group header cells show only their border.
        stTextboxName = ""

        objTableGroupHeaderTableCellTextbox.Name = TABLE_GROUP_HEADER_TEXTBOX_NAME & index
        objTableGroupHeaderTableCellTextbox.Items = New Object() {stTextboxName, objCanGrow, CreateTableGroupHeaderCellTextboxStyle(index)}
        objTableGroupHeaderTableCellTextbox.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Style}

        Return objTableGroupHeaderTableCellTextbox
    End Function

    ''' <summary>
    ''' Add TableGroup Header TableCell Textbox Style into rdl file
    ''' </summary>
    Friend Function CreateTableGroupHeaderCellTextboxStyle(ByVal index As Integer) As Rdl.StyleType

        Dim objTableGroupHeaderCellTextboxStyle As New Rdl.StyleType
        ' Two items pair with BorderStyle and BorderWidth; no colour is set, so the default border
        ' colour applies.
        objTableGroupHeaderCellTextboxStyle.Items = New Object() {CreateTableGroupHeaderCellTextboxStyleBorderStyle(index), CreateTableGroupHeaderCellTextboxStyleBorderWidth(index)}
        objTableGroupHeaderCellTextboxStyle.ItemsElementName = New Rdl.ItemsChoiceType5() {Rdl.ItemsChoiceType5.BorderStyle, Rdl.ItemsChoiceType5.BorderWidth}

        Return objTableGroupHeaderCellTextboxStyle
    End Function

    ''' <summary>
    ''' Add TableGroup Header TableCell Textbox Style Border Style into rdl file
    ''' </summary>
    Friend Function CreateTableGroupHeaderCellTextboxStyleBorderStyle(ByVal index As Integer) As Rdl.BorderColorStyleWidthType

        Dim objTableGroupHeaderCellTextboxStyleBorderStyle As New Rdl.BorderColorStyleWidthType
        ' Only the bottom side is Inset, giving one line under the group header across all
        ' columns.
        objTableGroupHeaderCellTextboxStyleBorderStyle.Items = New Object() {"Inset"}
        objTableGroupHeaderCellTextboxStyleBorderStyle.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Bottom}

        Return objTableGroupHeaderCellTextboxStyleBorderStyle
    End Function

    ''' <summary>
    ''' Add TableGroup Header TableCellTextbox Style BorderWidth into rdl file
    ''' </summary>
    Friend Function CreateTableGroupHeaderCellTextboxStyleBorderWidth(ByVal index As Integer) As Rdl.BorderColorStyleWidthType

        Dim objTableGroupHeaderCellTextboxStyleBorderWidth As New Rdl.BorderColorStyleWidthType
        Dim strBorderWidth As String

        strBorderWidth = "0.25pt"

        objTableGroupHeaderCellTextboxStyleBorderWidth.Items = New Object() {strBorderWidth}
        objTableGroupHeaderCellTextboxStyleBorderWidth.ItemsElementName = New Rdl.ItemsChoiceType3() {Rdl.ItemsChoiceType3.Default}

        Return objTableGroupHeaderCellTextboxStyleBorderWidth
    End Function

    ''' <summary>
    ''' Add Table TableGroupGrouping into rdl file
    ''' </summary>
    Friend Function CreateTableGroupGrouping() As Rdl.GroupingType

        Dim objTableGroupGrouping As New Rdl.GroupingType

        objTableGroupGrouping.Name = TABLE_GROUPING_NAME
        ' Items pair in order with Parent, Label and GroupExpressions, so Parent and Label both
        ' get the Field0 expression.
        objTableGroupGrouping.Items = New Object() {TABLE_GROUPING_PARENTOBJECT_NAME, TABLE_GROUPING_EXPRESSION, CreateTableGroupGroupingExpressions()}
        objTableGroupGrouping.ItemsElementName = New Rdl.ItemsChoiceType17() {Rdl.ItemsChoiceType17.Parent, Rdl.ItemsChoiceType17.Label, Rdl.ItemsChoiceType17.GroupExpressions}

        Return objTableGroupGrouping
    End Function

    ''' <summary>
    ''' Add Table TableGroupGrouping GroupExpression into rdl file
    ''' </summary>
    Friend Function CreateTableGroupGroupingExpressions() As Rdl.GroupExpressionsType

        Dim objTableGroupGroupingExpressions As New Rdl.GroupExpressionsType
        ' One group expression, so groups change whenever the first dataset field changes.
        objTableGroupGroupingExpressions.GroupExpression = New String() {"=Fields!Field0.Value"}

        Return objTableGroupGroupingExpressions
    End Function

    ''' <summary>
    ''' Apply the available table properties
    ''' </summary>
    Friend Sub ApplyTheAvailableTableProperties()

        Dim tableColumnIndex As Integer
        Dim reportColumnIndex As Integer

        Try
            ' Does nothing when the generator has no column list or an empty one, leaving
            ' lstTableProperties as it stands.
            If _reportGenerator.lstColumnName Is Nothing = False AndAlso _reportGenerator.lstColumnName.Count <> 0 Then
                For tableColumnIndex = 0 To lstTableProperties.Count - 1
                    ' Matches by name, ignoring case through LCase, so "Amount" matches "AMOUNT".
                    ' The width, hide, merge and sort lists are read at the matched position, so
                    ' they must be parallel to lstColumnName.
                    For reportColumnIndex = 0 To _reportGenerator.lstColumnName.Count - 1
                        If LCase(_reportGenerator.lstColumnName.Item(reportColumnIndex).ToString()) = LCase(lstTableProperties.Item(tableColumnIndex).ColumnName.ToString()) Then
                            ' An empty width string ends the search for this column, so it keeps
                            ' its current values even though a name matched.
                            If _reportGenerator.lstColumnWidth.Item(reportColumnIndex).ToString() = "" Then
                                Exit For
                            End If
                            ' The entry is copied into TablePropertiesStructure, changed, and
                            ' written back at the end. Because List(Of T) returns a copy for
                            ' value-type entries, changing the indexer result directly would not
                            ' reach the list if TableProperties is a structure.
                            TablePropertiesStructure = lstTableProperties.Item(tableColumnIndex)
                            TablePropertiesStructure.ColumnWidth = _reportGenerator.lstColumnWidth(reportColumnIndex)
                            TablePropertiesStructure.IsHideRepeatedValues = _reportGenerator.lstHideRepeatedCells(reportColumnIndex)
                            TablePropertiesStructure.IsMergeCells = _reportGenerator.lstMergeCells(reportColumnIndex)
                            TablePropertiesStructure.IsSortOnThisColumn = _reportGenerator.lstSortOnThisColumn(reportColumnIndex)
                            TablePropertiesStructure.IsSortByAscendingOrder = _reportGenerator.lstSortByAscendingOrder(reportColumnIndex)
                            lstTableProperties.Item(tableColumnIndex) = TablePropertiesStructure

                            ' The first matching name wins; later duplicates in lstColumnName are
                            ' not read.
                            Exit For
                        End If
                    Next
                Next
            End If
        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Clear the column properties
    ''' </summary>
    Friend Sub LoadInitialColumnDetails()

        Dim index As Integer

        Try
            ' The reset runs only while IsFirstRun is set; later calls leave hide and merge
            ' settings as the user left them.
            If _reportGenerator.IsFirstRun Then
                ' Set the default value for Mergecell & HideRepeated Cells for the form first load.
                For index = 0 To lstTableProperties.Count - 1
                    ' Tests the ColumnIndex field, not the list position. The entry whose
                    ' ColumnIndex is 0 gets hide and merge turned on wherever it sits in the list,
                    ' and every other entry gets both turned off.
                    If lstTableProperties.Item(index).ColumnIndex = 0 Then
                        TablePropertiesStructure = lstTableProperties.Item(index)
                        TablePropertiesStructure.IsHideRepeatedValues = True
                        TablePropertiesStructure.IsMergeCells = True
                        lstTableProperties.Item(index) = TablePropertiesStructure
                    Else
                        TablePropertiesStructure = lstTableProperties.Item(index)
                        TablePropertiesStructure.IsHideRepeatedValues = False
                        TablePropertiesStructure.IsMergeCells = False
                        lstTableProperties.Item(index) = TablePropertiesStructure
                    End If
                Next
                ' Reset the isfirstrun to prevent the reset ot property settings happening every time the page is load.
                _reportGenerator.IsFirstRun = False
            End If
        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Column settings read by every builder; its Count sets the number of header, detail, footer
    ''' and group cells and of table columns.
    ''' </summary>
    Friend Property lstTableProperties() As List(Of ReportSettings.TableProperties)
        Set(ByVal value As List(Of ReportSettings.TableProperties))
            _lstTableProperties = value
        End Set
        Get
            Return _lstTableProperties
        End Get
    End Property

    ''' <summary>
    ''' Backing field, also Friend, so code in the same assembly can replace the list without going
    ''' through the property.
    ''' </summary>
    Friend _lstTableProperties As List(Of ReportSettings.TableProperties)

    Public Sub New(ByVal reportGenerator As RdlGenerator)
        Try
            ' Kept for the life of this object; every builder that logs or reads generator options
            ' goes through this reference.
            _reportGenerator = reportGenerator
            ' The colour is read once here, so later changes on the generator do not reach the
            ' cell borders unless ReportLineBorderColor is set again.
            ReportLineBorderColor = _reportGenerator.ReportBorderLineColorName.ToString()
        Catch exception As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, MethodBase.GetCurrentMethod().Name, Err.Number.ToString(), exception.Message)
        End Try
    End Sub
End Class
