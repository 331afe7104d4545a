' The RDL 2005 report definition object model that RdlGenerator, TableRdlGenerator,
' ChartRdlGenerator, PageHeaderRdlGenerator and PageFooterRdlGenerator build and XmlSerializer
' writes; it holds only what those generators use. Every element takes the root's namespace. Where a
' type has ItemsElementName, entry i names the element that Items(i) is written as; otherwise the
' element follows the item's type. Nothing in Items or in an array is written as no element.
Imports System.Xml.Serialization

Namespace Rdl

    ''' <summary>
    ''' The namespace names the RDL schema the definition follows, so it must match the elements
    ''' this model writes.
    ''' </summary>
    <XmlRoot("Report", [Namespace]:="http://schemas.microsoft.com/sqlserver/reporting/2005/01/reportdefinition")>
    Public Class Report
        ''' <summary>
        ''' Child elements are written in the order of Items, not the order of these attributes.
        ''' Several String children, and the two PageHeaderFooterType children, cannot be told apart
        ''' by type, which is why a choice identifier is needed here.
        ''' </summary>
        <XmlElement("DataSources", GetType(DataSourcesType)), XmlElement("Body", GetType(BodyType)),
         XmlElement("DataSets", GetType(DataSetsType)), XmlElement("PageHeader", GetType(PageHeaderFooterType)),
         XmlElement("PageFooter", GetType(PageHeaderFooterType)), XmlElement("BottomMargin", GetType(String)),
         XmlElement("TopMargin", GetType(String)), XmlElement("LeftMargin", GetType(String)),
         XmlElement("RightMargin", GetType(String)), XmlElement("PageWidth", GetType(String)),
         XmlElement("PageHeight", GetType(String)), XmlElement("InteractiveWidth", GetType(String)),
         XmlElement("InteractiveHeight", GetType(String)), XmlElement("Width", GetType(String)),
         XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        ''' <summary>
        ''' XmlIgnore keeps the array itself out of the output; it must have one entry per Items
        ''' entry, at the same index, or serialization fails.
        ''' </summary>
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType37
    End Class

    ''' <summary>
    ''' The array is written as one DataSource element per entry, with no further element around the
    ''' entries.
    ''' </summary>
    Public Class DataSourcesType
        <XmlElement("DataSource")> Public DataSource() As DataSourceType
    End Class

    ''' <summary>
    ''' Name becomes an attribute of DataSource; a query's DataSourceName refers to a source by this
    ''' name.
    ''' </summary>
    Public Class DataSourceType
        <XmlAttribute> Public Name As String
        <XmlElement("ConnectionProperties", GetType(ConnectionPropertiesType))> Public Items() As Object
    End Class

    ''' <summary>
    ''' Both children are strings, so only ItemsElementName says whether an entry is ConnectString
    ''' or DataProvider.
    ''' </summary>
    Public Class ConnectionPropertiesType
        <XmlElement("ConnectString", GetType(String)), XmlElement("DataProvider", GetType(String)),
         XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType
    End Class

    Public Class DataSetsType
        <XmlElement("DataSet")> Public DataSet() As DataSetType
    End Class

    ''' <summary>
    ''' Query and Fields have different types, so the serializer picks the element name from each
    ''' entry's type and needs no choice list.
    ''' </summary>
    Public Class DataSetType
        <XmlAttribute> Public Name As String
        <XmlElement("Query", GetType(QueryType)), XmlElement("Fields", GetType(FieldsType))> Public Items() As Object
    End Class

    Public Class QueryType
        <XmlElement("DataSourceName", GetType(String)), XmlElement("CommandText", GetType(String)),
         XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType2
    End Class

    Public Class FieldsType
        <XmlElement("Field")> Public Field() As FieldType
    End Class

    ''' <summary>
    ''' Each field pairs a Name attribute, used in Fields! expressions, with a DataField that names
    ''' the source column.
    ''' </summary>
    Public Class FieldType
        <XmlAttribute> Public Name As String
        <XmlElement("DataField", GetType(String)), XmlChoiceIdentifier("ItemsElementName")> Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType1
    End Class

    ''' <summary>
    ''' Height and ColumnSpacing are both strings; sizes are written exactly as given, so the unit
    ''' is part of the text.
    ''' </summary>
    Public Class BodyType
        <XmlElement("ReportItems", GetType(ReportItemsType)), XmlElement("Style", GetType(StyleType)),
         XmlElement("Height", GetType(String)), XmlElement("ColumnSpacing", GetType(String)),
         XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType30
    End Class

    ''' <summary>
    ''' One type serves both header and footer; Report tells them apart only by its own
    ''' ItemsElementName. Boolean entries are written as true or false.
    ''' </summary>
    Public Class PageHeaderFooterType
        <XmlElement("ReportItems", GetType(ReportItemsType)), XmlElement("Height", GetType(String)),
         XmlElement("PrintOnFirstPage", GetType(Boolean)), XmlElement("PrintOnLastPage", GetType(Boolean)),
         XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType34
    End Class

    ''' <summary>
    ''' Entries are told apart by type alone, so Textbox, Table, Line and Chart items may appear in
    ''' any mix and order.
    ''' </summary>
    Public Class ReportItemsType
        <XmlElement("Textbox", GetType(TextboxType)), XmlElement("Table", GetType(TableType)),
         XmlElement("Line", GetType(LineType)), XmlElement("Chart", GetType(ChartType))>
        Public Items() As Object
    End Class

    ''' <summary>
    ''' The three border children share BorderColorStyleWidthType; only ItemsElementName decides
    ''' whether an entry is BorderColor, BorderStyle or BorderWidth.
    ''' </summary>
    Public Class StyleType
        <XmlElement("BorderColor", GetType(BorderColorStyleWidthType)), XmlElement("BorderStyle", GetType(BorderColorStyleWidthType)),
         XmlElement("BorderWidth", GetType(BorderColorStyleWidthType)), XmlElement("BackgroundColor", GetType(String)),
         XmlElement("Color", GetType(String)), XmlElement("FontFamily", GetType(String)), XmlElement("FontSize", GetType(String)),
         XmlElement("FontWeight", GetType(String)), XmlElement("Format", GetType(String)), XmlElement("TextAlign", GetType(String)),
         XmlElement("PaddingLeft", GetType(String)), XmlElement("PaddingRight", GetType(String)),
         XmlElement("PaddingTop", GetType(String)), XmlElement("PaddingBottom", GetType(String)),
         XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType5
    End Class

    ''' <summary>
    ''' All five children are strings, so each entry's side is set only by its ItemsElementName.
    ''' </summary>
    Public Class BorderColorStyleWidthType
        <XmlElement("Default", GetType(String)), XmlElement("Left", GetType(String)), XmlElement("Right", GetType(String)),
         XmlElement("Top", GetType(String)), XmlElement("Bottom", GetType(String)), XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType3
    End Class

    ''' <summary>
    ''' Value may hold literal text or an expression beginning with =; the serializer writes it
    ''' unchanged.
    ''' </summary>
    Public Class TextboxType
        <XmlAttribute> Public Name As String
        <XmlElement("Style", GetType(StyleType)), XmlElement("UserSort", GetType(UserSortType)),
         XmlElement("CanGrow", GetType(Boolean)), XmlElement("Value", GetType(String)), XmlElement("Left", GetType(String)),
         XmlElement("Top", GetType(String)), XmlElement("Width", GetType(String)), XmlElement("Height", GetType(String)),
         XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType14
    End Class

    Public Class UserSortType
        <XmlElement("SortExpression", GetType(String)), XmlChoiceIdentifier("ItemsElementName")> Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType13
    End Class

    ''' <summary>
    ''' Hidden is a string here, so it can hold an expression as well as true or false.
    ''' </summary>
    Public Class VisibilityType
        <XmlElement("Hidden", GetType(String)), XmlChoiceIdentifier("ItemsElementName")> Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType9
    End Class

    Public Class LineType
        <XmlAttribute> Public Name As String
        <XmlElement("Style", GetType(StyleType)), XmlElement("Left", GetType(String)), XmlElement("Top", GetType(String)),
         XmlElement("Width", GetType(String)), XmlElement("Height", GetType(String)), XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType11
    End Class

    ''' <summary>
    ''' DataSetName must name a DataSet declared under the Report's DataSets for the table to have
    ''' rows.
    ''' </summary>
    Public Class TableType
        <XmlAttribute> Public Name As String
        <XmlElement("Details", GetType(DetailsType)), XmlElement("Header", GetType(HeaderType)),
         XmlElement("Footer", GetType(FooterType)), XmlElement("TableColumns", GetType(TableColumnsType)),
         XmlElement("Style", GetType(StyleType)), XmlElement("DataSetName", GetType(String)),
         XmlElement("Left", GetType(String)), XmlElement("Top", GetType(String)), XmlElement("Width", GetType(String)),
         XmlElement("Height", GetType(String)), XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType21
    End Class

    ''' <summary>
    ''' HeaderType and FooterType share ItemsChoiceType20, so every footer entry must be tagged
    ''' TableRows; RepeatOnNewPage and FixedHeader are declared only here.
    ''' </summary>
    Public Class HeaderType
        <XmlElement("TableRows", GetType(TableRowsType)), XmlElement("RepeatOnNewPage", GetType(Boolean)),
         XmlElement("FixedHeader", GetType(Boolean)), XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType20
    End Class

    Public Class FooterType
        <XmlElement("TableRows", GetType(TableRowsType)), XmlChoiceIdentifier("ItemsElementName")> Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType20
    End Class

    Public Class DetailsType
        ''' <summary>
        ''' TableRows and Sorting differ in type, so no choice list is needed.
        ''' </summary>
        <XmlElement("TableRows", GetType(TableRowsType)), XmlElement("Sorting", GetType(SortingType))> Public Items() As Object
    End Class

    Public Class TableRowsType
        <XmlElement("TableRow")> Public TableRow() As TableRowType
    End Class

    ''' <summary>
    ''' TableCells and Height differ in type, so no choice list is needed; a row's cells line up
    ''' with the TableColumns by position.
    ''' </summary>
    Public Class TableRowType
        <XmlElement("TableCells", GetType(TableCellsType)), XmlElement("Height", GetType(String))> Public Items() As Object
    End Class

    Public Class TableCellsType
        <XmlElement("TableCell")> Public TableCell() As TableCellType
    End Class

    Public Class TableCellType
        <XmlElement("ReportItems", GetType(ReportItemsType))> Public Items() As Object
    End Class

    Public Class TableColumnsType
        <XmlElement("TableColumn")> Public TableColumn() As TableColumnType
    End Class

    Public Class TableColumnType
        <XmlElement("Width", GetType(String))> Public Items() As Object
    End Class

    Public Class SortingType
        ''' <summary>
        ''' Each array entry becomes its own SortBy element directly under Sorting.
        ''' </summary>
        <XmlElement("SortBy")> Public SortBy() As SortByType
    End Class

    Public Class SortByType
        ''' <summary>
        ''' Direction is written as the member's name, Ascending or Descending.
        ''' </summary>
        <XmlElement("SortExpression", GetType(String)), XmlElement("Direction", GetType(SortByTypeDirection))> Public Items() As Object
    End Class

    Public Class TableGroupsType
        <XmlElement("TableGroup")> Public TableGroup() As TableGroupType
    End Class

    Public Class TableGroupType
        <XmlElement("Header", GetType(HeaderType))> Public Items() As Object
    End Class

    Public Class GroupingType
        <XmlAttribute> Public Name As String
        ''' <summary>
        ''' Label and Parent are both strings, so the choice list decides between them.
        ''' </summary>
        <XmlElement("GroupExpressions", GetType(GroupExpressionsType)), XmlElement("Label", GetType(String)),
         XmlElement("Parent", GetType(String)), XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType17
    End Class

    ''' <summary>
    ''' Each string becomes a GroupExpression element; rows with equal values for all of them fall
    ''' in the same group.
    ''' </summary>
    Public Class GroupExpressionsType
        <XmlElement("GroupExpression")> Public GroupExpression() As String
    End Class

    ''' <summary>
    ''' Type, Subtype and Palette are written as the names of their enum members, PointWidth as an
    ''' unsigned number, and the four sizes and DataSetName as strings, which only the choice list
    ''' tells apart.
    ''' </summary>
    Public Class ChartType
        <XmlAttribute> Public Name As String
        <XmlElement("Legend", GetType(LegendType)), XmlElement("Title", GetType(TitleType)),
         XmlElement("CategoryAxis", GetType(CategoryAxisType)), XmlElement("ValueAxis", GetType(ValueAxisType)),
         XmlElement("ThreeDProperties", GetType(ThreeDPropertiesType)), XmlElement("SeriesGroupings", GetType(SeriesGroupingsType)),
         XmlElement("CategoryGroupings", GetType(CategoryGroupingsType)), XmlElement("PlotArea", GetType(PlotAreaType)),
         XmlElement("ChartData", GetType(ChartDataType)), XmlElement("Style", GetType(StyleType)),
         XmlElement("Type", GetType(ChartTypeType)), XmlElement("Subtype", GetType(ChartTypeSubtype)),
         XmlElement("Palette", GetType(ChartTypePalette)), XmlElement("PointWidth", GetType(UInteger)),
         XmlElement("DataSetName", GetType(String)), XmlElement("Left", GetType(String)), XmlElement("Top", GetType(String)),
         XmlElement("Width", GetType(String)), XmlElement("Height", GetType(String)), XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType27
    End Class

    ''' <summary>
    ''' Caption may be literal text or an expression.
    ''' </summary>
    Public Class TitleType
        <XmlElement("Caption", GetType(String))> Public Items() As Object
    End Class

    ''' <summary>
    ''' Rotation and Inclination are strings, while Perspective and WallThickness are UInteger, so
    ''' neither of those two can be negative.
    ''' </summary>
    Public Class ThreeDPropertiesType
        <XmlElement("Enabled", GetType(Boolean)), XmlElement("Clustered", GetType(Boolean)),
         XmlElement("Rotation", GetType(String)), XmlElement("Inclination", GetType(String)),
         XmlElement("Perspective", GetType(UInteger)), XmlElement("WallThickness", GetType(UInteger)),
         XmlElement("Shading", GetType(ThreeDPropertiesTypeShading)), XmlElement("ProjectionMode", GetType(ThreeDPropertiesTypeProjectionMode)),
         XmlElement("DrawingStyle", GetType(ThreeDPropertiesTypeDrawingStyle)), XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType26
    End Class

    ''' <summary>
    ''' Position and Layout are written as the names of LegendTypePosition and LegendTypeLayout
    ''' members.
    ''' </summary>
    Public Class LegendType
        <XmlElement("Visible", GetType(Boolean)), XmlElement("Style", GetType(StyleType)),
         XmlElement("Position", GetType(LegendTypePosition)), XmlElement("Layout", GetType(LegendTypeLayout)),
         XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType24
    End Class

    Public Class PlotAreaType
        <XmlElement("Style", GetType(StyleType))> Public Items() As Object
    End Class

    Public Class SeriesGroupingsType
        <XmlElement("SeriesGrouping")> Public SeriesGrouping() As SeriesGroupingType
    End Class

    Public Class SeriesGroupingType
        <XmlElement("StaticSeries", GetType(StaticSeriesType))> Public Items() As Object
    End Class

    ''' <summary>
    ''' Each StaticMember's Label names one series.
    ''' </summary>
    Public Class StaticSeriesType
        <XmlElement("StaticMember")> Public StaticMember() As StaticMemberType
    End Class

    Public Class StaticMemberType
        <XmlElement("Label", GetType(String))> Public Items() As Object
    End Class

    Public Class CategoryGroupingsType
        <XmlElement("CategoryGrouping")> Public CategoryGrouping() As CategoryGroupingType
    End Class

    Public Class CategoryGroupingType
        <XmlElement("DynamicCategories", GetType(DynamicCategoriesType))> Public Items() As Object
    End Class

    ''' <summary>
    ''' Grouping and Label differ in type, so they need no choice list.
    ''' </summary>
    Public Class DynamicCategoriesType
        <XmlElement("Grouping", GetType(GroupingType)), XmlElement("Label", GetType(String))> Public Items() As Object
    End Class

    ''' <summary>
    ''' CategoryAxisType and ValueAxisType have the same shape; as separate classes they let
    ''' ChartType pick the CategoryAxis or ValueAxis element name from the type.
    ''' </summary>
    Public Class CategoryAxisType
        <XmlElement("Axis", GetType(AxisType))> Public Items() As Object
    End Class

    Public Class ValueAxisType
        <XmlElement("Axis", GetType(AxisType))> Public Items() As Object
    End Class

    Public Class AxisType
        ''' <summary>
        ''' Margin, Visible and Scalar are all Boolean and Min is a string, so the choice list is
        ''' needed to tell those entries apart.
        ''' </summary>
        <XmlElement("Title", GetType(TitleType)), XmlElement("MajorGridLines", GetType(MajorGridLinesType)),
         XmlElement("MinorGridLines", GetType(MinorGridLinesType)), XmlElement("MajorTickMarks", GetType(AxisTypeMajorTickMarks)),
         XmlElement("Min", GetType(String)), XmlElement("Margin", GetType(Boolean)), XmlElement("Visible", GetType(Boolean)),
         XmlElement("Scalar", GetType(Boolean)), XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType25
    End Class

    Public Class MajorGridLinesType
        <XmlElement("Style", GetType(StyleType))> Public Items() As Object
    End Class

    Public Class MinorGridLinesType
        <XmlElement("Style", GetType(StyleType))> Public Items() As Object
    End Class

    Public Class ChartDataType
        <XmlElement("ChartSeries")> Public ChartSeries() As ChartSeriesType
    End Class

    Public Class ChartSeriesType
        <XmlElement("DataPoints", GetType(DataPointsType))> Public Items() As Object
    End Class

    Public Class DataPointsType
        <XmlElement("DataPoint")> Public DataPoint() As DataPointType
    End Class

    Public Class DataPointType
        ''' <summary>
        ''' DataValues, DataLabel and Marker differ in type and need no choice list.
        ''' </summary>
        <XmlElement("DataValues", GetType(DataValuesType)), XmlElement("DataLabel", GetType(DataLabelType)),
         XmlElement("Marker", GetType(MarkerType))>
        Public Items() As Object
    End Class

    Public Class DataValuesType
        <XmlElement("DataValue")> Public DataValue() As DataValueType
    End Class

    Public Class DataValueType
        ''' <summary>
        ''' A single-member choice: every entry still needs a matching ItemsElementName entry set to
        ''' Value.
        ''' </summary>
        <XmlElement("Value", GetType(String)), XmlChoiceIdentifier("ItemsElementName")> Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType22
    End Class

    Public Class DataLabelType
        ''' <summary>
        ''' XmlAnyElement lets an entry be any XmlElement, written as it stands; that entry is
        ''' tagged Item in ItemsElementName.
        ''' </summary>
        <XmlAnyElement, XmlElement("Style", GetType(StyleType)), XmlElement("Visible", GetType(Boolean)),
         XmlElement("Value", GetType(String)), XmlElement("Rotation", GetType(String)),
         XmlElement("Position", GetType(DataLabelTypePosition)), XmlChoiceIdentifier("ItemsElementName")>
        Public Items() As Object
        <XmlIgnore> Public ItemsElementName() As ItemsChoiceType23
    End Class

    Public Class MarkerType
        <XmlElement("Size", GetType(String))> Public Items() As Object
    End Class

    ' Element name lists for the choices above.
    Public Enum ItemsChoiceType
        ''' <summary>
        ''' Choice members must have the names of the elements they stand for, since the serializer
        ''' maps them by name; their order and numeric values play no part.
        ''' </summary>
        ConnectString
        DataProvider
    End Enum

    Public Enum ItemsChoiceType1
        DataField
    End Enum

    Public Enum ItemsChoiceType2
        CommandText
        DataSourceName
    End Enum

    Public Enum ItemsChoiceType3
        ''' <summary>
        ''' Bracketed because Default is a Visual Basic keyword; it is still written as Default.
        ''' </summary>
        [Default]
        Left
        Right
        Top
        Bottom
    End Enum

    Public Enum ItemsChoiceType5
        BorderColor
        BorderStyle
        BorderWidth
        BackgroundColor
        Color
        FontFamily
        FontSize
        FontWeight
        Format
        TextAlign
        PaddingLeft
        PaddingRight
        PaddingTop
        PaddingBottom
    End Enum

    Public Enum ItemsChoiceType9
        Hidden
    End Enum

    Public Enum ItemsChoiceType11
        Style
        Left
        Top
        Width
        Height
    End Enum

    Public Enum ItemsChoiceType13
        SortExpression
    End Enum

    Public Enum ItemsChoiceType14
        Style
        UserSort
        CanGrow
        Value
        Left
        Top
        Width
        Height
    End Enum

    Public Enum ItemsChoiceType17
        GroupExpressions
        Label
        Parent
    End Enum

    Public Enum ItemsChoiceType20
        ''' <summary>
        ''' Shared by HeaderType and FooterType; FooterType declares only TableRows, so its entries
        ''' use only this member.
        ''' </summary>
        TableRows
        RepeatOnNewPage
        FixedHeader
    End Enum

    Public Enum ItemsChoiceType21
        Details
        Header
        Footer
        TableColumns
        Style
        DataSetName
        Left
        Top
        Width
        Height
    End Enum

    Public Enum ItemsChoiceType22
        Value
    End Enum

    ' Item stands for any element.
    Public Enum ItemsChoiceType23
        ''' <summary>
        ''' An entry tagged with this member must be an XmlElement.
        ''' </summary>
        <XmlEnum("##any:")> Item
        Style
        Visible
        Value
        Rotation
        Position
    End Enum

    Public Enum ItemsChoiceType24
        Visible
        Style
        Position
        Layout
    End Enum

    Public Enum ItemsChoiceType25
        Title
        MajorGridLines
        MinorGridLines
        MajorTickMarks
        Min
        Margin
        Visible
        Scalar
    End Enum

    Public Enum ItemsChoiceType26
        Enabled
        Clustered
        Rotation
        Inclination
        Perspective
        WallThickness
        Shading
        ProjectionMode
        DrawingStyle
    End Enum

    Public Enum ItemsChoiceType27
        Legend
        Title
        CategoryAxis
        ValueAxis
        ThreeDProperties
        SeriesGroupings
        CategoryGroupings
        PlotArea
        ChartData
        Style
        Type
        Subtype
        Palette
        PointWidth
        DataSetName
        Left
        Top
        Width
        Height
    End Enum

    Public Enum ItemsChoiceType30
        ReportItems
        Style
        Height
        ColumnSpacing
    End Enum

    Public Enum ItemsChoiceType34
        ReportItems
        Height
        PrintOnFirstPage
        PrintOnLastPage
    End Enum

    Public Enum ItemsChoiceType37
        ''' <summary>
        ''' Each member matches one XmlElement name that Report declares.
        ''' </summary>
        DataSources
        Body
        DataSets
        PageHeader
        PageFooter
        BottomMargin
        TopMargin
        LeftMargin
        RightMargin
        PageWidth
        PageHeight
        InteractiveWidth
        InteractiveHeight
        Width
    End Enum

    ' Values written as element text; the first value of each is what New gives.
    Public Enum ChartTypeType
        ''' <summary>
        ''' Values are written as their names, so renaming a member changes the text written to the
        ''' definition.
        ''' </summary>
        Column
        Bar
        Line
        Pie
        Scatter
        Bubble
        Area
        Doughnut
        Stock
    End Enum

    Public Enum ChartTypeSubtype
        Plain
        Stacked
        PercentStacked
        Smooth
        Exploded
        Line
        SmoothLine
        HighLowClose
        OpenHighLowClose
        Candlestick
    End Enum

    Public Enum ChartTypePalette
        ''' <summary>
        ''' Written as Default despite the brackets.
        ''' </summary>
        [Default]
        EarthTones
        Excel
        GrayScale
        Light
        Pastel
        SemiTransparent
    End Enum

    Public Enum ThreeDPropertiesTypeProjectionMode
        Perspective
        Orthographic
    End Enum

    Public Enum ThreeDPropertiesTypeShading
        None
        Simple
        Real
    End Enum

    Public Enum ThreeDPropertiesTypeDrawingStyle
        Cube
        Cylinder
    End Enum

    Public Enum LegendTypePosition
        TopLeft
        TopCenter
        TopRight
        LeftTop
        LeftCenter
        LeftBottom
        RightTop
        RightCenter
        RightBottom
        BottomLeft
        BottomCenter
        BottomRight
    End Enum

    Public Enum LegendTypeLayout
        Column
        Row
        Table
    End Enum

    Public Enum AxisTypeMajorTickMarks
        ''' <summary>
        ''' The only tick mark value this model can write.
        ''' </summary>
        Outside
    End Enum

    Public Enum DataLabelTypePosition
        Auto
        Top
        TopLeft
        TopRight
        Left
        Center
        Right
        BottomLeft
        Bottom
        BottomRight
    End Enum

    Public Enum SortByTypeDirection
        Ascending
        Descending
    End Enum

End Namespace
