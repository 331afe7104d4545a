''' <summary>
''' Friend limits these types to this assembly. Every member is a Structure, so assignment,
''' ByVal passing and reading from a collection all produce copies. Changing a field on a copy
''' leaves the stored instance unchanged, so an item must be written back after it is altered.
''' </summary>
Friend Class ReportSettings

#Region "Structures"

    ''' <summary>
    ''' Represents a table properites which is useful for adding table column cell and working with sub-types.
    ''' </summary>
    Public Structure TableProperties

        ''' <summary>
        ''' Represents the column index of the table (0 based).
        ''' </summary>
        Public ColumnIndex As Int32
        ''' <summary>
        ''' Represents the column name of the table.
        ''' </summary>
        Public ColumnName As String
        ''' <summary>
        ''' Represents the column width of the table.
        ''' </summary>
        Public ColumnWidth As Double
        ''' <summary>
        ''' Represents a boolean value to specify whether similar cells merge in the vertical direction as one cell.
        ''' </summary>
        Public IsMergeCells As Boolean
        ''' <summary>
        ''' Represents a boolean value to specify whether to hide the repeated values in the column.
        ''' </summary>
        Public IsHideRepeatedValues As Boolean
        ''' <summary>
        ''' Represents a boolean value to specify whether to perform sorting on this column.
        ''' </summary>
        Public IsSortOnThisColumn As Boolean
        ''' <summary>
        ''' Represents a boolean value to specify whether to display the values under this column in ascending(true) or descending(false) order.
        ''' </summary>
        Public IsSortByAscendingOrder As Boolean

        ''' <summary>
        ''' Initializes a new instance of TableProperties for a table column.
        ''' </summary>
        ''' <param name="columnIndex">Specifies the column index of the table(0 based).</param>
        ''' <param name="columnName">Specifies the column name of the table.</param>
        ''' <param name="columnWidth">Specifies the column width of the table.</param>
        ''' <param name="isHideRepeatedValues">Specifies a boolean value to indicate whether repeated values in that column would be hided.</param>
        ''' <param name="isMergeCells">Specifies a boolean value to indicate whether similar cells should be merged as one cell in vertical direction.</param>
        ''' <param name="isSortOnThisColumn">Specifies a boolean value to indicate whether sorting should be performed on this column.</param>
        ''' <param name="isSortByAscendingOrder">Specifies a boolean value to indicate whether to show values in the ascending order in this column or in descending order.</param>
        ''' <remarks>To be used for TableCellData and TableCellSubTypeData.</remarks>
        Public Sub New(ByVal columnIndex As Int32, ByVal columnName As String, ByVal columnWidth As Double, _
                       Optional ByVal isHideRepeatedValues As Boolean = True, Optional ByVal isMergeCells As Boolean = True, _
                       Optional ByVal isSortOnThisColumn As Boolean = False, Optional ByVal isSortByAscendingOrder As Boolean = True)
            ' Each assignment needs Me. because Visual Basic ignores case, so the parameter
            ' columnIndex hides the field ColumnIndex. Without the qualifier the parameter
            ' would be assigned to itself and the field would keep its default. The same holds
            ' for every assignment below where a parameter is spelled like its field.
            Me.ColumnIndex = columnIndex
            Me.ColumnName = columnName
            Me.ColumnWidth = columnWidth
            ' The parameters list isHideRepeatedValues before isMergeCells, the reverse of the
            ' field declarations. Both are Boolean, so a positional call with the order mixed
            ' up compiles. The defaults of True for hiding and merging, and True for
            ' ascending, apply only through this constructor. A structure created with New
            ' TableProperties() or Nothing has all flags False, a ColumnIndex of 0 and a
            ' ColumnName of Nothing.
            Me.IsHideRepeatedValues = isHideRepeatedValues
            Me.IsMergeCells = isMergeCells
            Me.IsSortOnThisColumn = isSortOnThisColumn
            Me.IsSortByAscendingOrder = isSortByAscendingOrder
        End Sub

    End Structure

    ''' <summary>
    ''' Represents a report headers with header name and header value for adding report settings and working with sub-types.
    ''' </summary>
    Public Structure ReportHeaders
        ''' <summary>
        ''' Represents a report header name.
        ''' </summary>
        Public HeaderName As String
        ''' <summary>
        ''' Represents a report header value.
        ''' </summary>
        Public HeaderValue As String

        ''' <summary>
        '''  Initializes a new instance of ReportHeaders with header name and header value.
        ''' </summary>
        ''' <param name="headerName">Specifies the header name of the report.</param>
        ''' <param name="headerValue">Specifies the header value of the report.</param>
        ''' <remarks>To be used for ReportHeadersData.</remarks>
        Public Sub New(ByVal headerName As String, ByVal headerValue As String)
            ' Header name and value are both strings. Reversing them at the call site compiles
            ' and silently swaps what is stored.
            Me.HeaderName = headerName
            Me.HeaderValue = headerValue
        End Sub

    End Structure

    ''' <summary>
    ''' Represents a chart data value with ReportViewer main chart's category, series properties for additng main chart's data value and adding main chart's data value sub-types.
    ''' </summary>
    Public Structure ChartDataValueProperties
        ''' <summary>
        ''' Represents the chart name of the report (The ChartName must be provided as same as what specified in the ReportViewer chart control).
        ''' </summary>
        Public ChartName As String
        ''' <summary>
        ''' Represents the series label name of the chart.
        ''' </summary>
        Public StaticSeriesLabelName As String
        ''' <summary>
        ''' Represents the data value expression.
        ''' </summary>
        Public DataValueExternalExpressionName As String
        ''' <summary>
        ''' Represents the data value internal expression Name.
        ''' </summary>
        Public DataValueInternalExpressionName As String

        ''' <summary>
        ''' Initializes ReportViewer chart data value with chart name, static series label name, data value external expression name and data value external expression name.
        ''' </summary>
        ''' <param name="chartName">Specifies the chart name (The ChartName must be provided as same as what specified in the ReportViewer chart control).</param>
        ''' <param name="staticSeriesLabelName"> Specifies the static series label name of the chart.</param>
        ''' <param name="dataValueExternalExpressionName">Specifies the data value external expression name.</param>
        ''' <param name="dataValueInternalExpressionName">Specifies the data value internal expression Name.</param>
        ''' <remarks>To be used for GindedChartData, LineChartData, PieChartData and ChartDataValueSubTypeData.</remarks>
        Public Sub New(ByVal chartName As String, ByVal staticSeriesLabelName As String, ByVal dataValueExternalExpressionName As String, _
                       Optional ByVal dataValueInternalExpressionName As String = "")
            ' dataValueInternalExpressionName defaults to an empty string when omitted. A
            ' default-constructed structure instead holds Nothing in every field, so readers
            ' can meet either value.
            Me.ChartName = chartName
            Me.StaticSeriesLabelName = staticSeriesLabelName
            Me.DataValueExternalExpressionName = dataValueExternalExpressionName
            Me.DataValueInternalExpressionName = dataValueInternalExpressionName
        End Sub

    End Structure

    ''' <summary>
    ''' Represents a chart data value with ReportViewer main chart's category, series properties for additng main chart's data value and adding main chart's data value sub-types.
    ''' </summary>
    Public Structure UserSpecificChartDataValueProperties
        ''' <summary>
        ''' Represents the chart name of the report (The ChartName must be provided as same as what specified in the ReportViewer chart control).
        ''' </summary>
        Public ChartName As String
        ''' <summary>
        ''' Represents the field name for which data value property is going to be set.
        ''' </summary>
        Public FieldName As String
        ''' <summary>
        ''' Represents the series label name of the chart.
        ''' </summary>
        Public LabelName As String
        ''' <summary>
        ''' Represents the explicit function name.
        ''' </summary>
        Public ExplicitFunctionName As String

        ''' <summary>
        ''' Initializes ReportViewer chart data value with chart name, field name, data value external expression name and explicit function name.
        ''' </summary>
        ''' <param name="chartName">Specifies the chart name (The ChartName must be provided as same as what specified in the ReportViewer chart control).</param>
        ''' <param name="fieldName">Specifies the field name for which data value property is going to be set.</param>
        ''' <param name="labelName"> Specifies the label name of the chart.</param>
        ''' <param name="explicitFunctionName"> Specifies the explicit function name.</param>
        ''' <remarks>To be used for GindedChartData, LineChartData, PieChartData and ChartDataValueSubTypeData.</remarks>
        Public Sub New(ByVal chartName As String, ByVal fieldName As String, Optional ByVal labelName As String = "", _
                       Optional ByVal explicitFunctionName As String = "")
            ' labelName and explicitFunctionName default to an empty string when omitted. A
            ' structure made with the parameterless form holds Nothing in all four fields
            ' instead.
            Me.ChartName = chartName
            Me.FieldName = fieldName
            Me.LabelName = labelName
            Me.ExplicitFunctionName = explicitFunctionName
        End Sub

    End Structure

    ''' <summary>
    ''' Represents chart data label properties for setting chart data label properties and for working with sub-types.
    ''' </summary>
    Public Structure ChartDataLabelProperties
        ''' <summary>
        ''' Represents a boolean value indicate to visay data label for the given chart.
        ''' </summary>
        Public IsDataLabelVisible As Boolean
        ''' <summary>
        ''' Represents the data label external value expression.
        ''' </summary>
        Public DataLabelValueExternalExpressionName As String
        ''' <summary>
        ''' Represents the date label format code.
        ''' </summary>
        Public DataLabelFormatCode As String
        ''' <summary>
        ''' Represents a boolean value indicate to position the data label automatically.
        ''' </summary>
        Public IsDataLabelAutoPositionable As Boolean
        ''' <summary>
        ''' Represents the data label rotation.
        ''' </summary>
        Public DataLabelRotation As Int32
        ''' <summary>
        ''' Represents the data label position.
        ''' </summary>
        Public DataLabelPosition As String
        ''' <summary>
        ''' Represents the data label value external expression.
        ''' </summary>
        Public DataLabelValueInternalExpressionName As String

        ''' <summary>
        ''' Initializes a new instance of the ChartDataLabelProperties structure for chart data label properties.
        ''' </summary>
        ''' <param name="isDataLabelVisible">Represents a boolean value indicate to visay data label for the given chart.</param>
        ''' <param name="dataLabelValueExternalExpressionName">Represents the data label external value expression.</param>
        ''' <param name="dataLabelFormatCode">Represents the date label format code.</param>
        ''' <param name="isDataLabelAutoPositionable">Represents a boolean value indicate to position the data label automatically.</param>
        ''' <param name="dataLabelRotation">Represents the data label rotation.</param>
        ''' <param name="dataLabelPosistion">Represents the data  label position.</param>
        ''' <param name="dataLabelValueInternalExpressionName">Represents the data label vlaue internal expression.</param>
        ''' <remarks>To be used for ChartDataLabelPropertiesData and ChartDataLabelSubTypeData.</remarks>
        Public Sub New(ByVal isDataLabelVisible As Boolean, ByVal dataLabelValueExternalExpressionName As String, ByVal dataLabelFormatCode As String, _
                       ByVal isDataLabelAutoPositionable As Boolean, ByVal dataLabelRotation As Int32, ByVal dataLabelPosistion As String, _
                       Optional ByVal dataLabelValueInternalExpressionName As String = "")
            ' Rotation is an Int32 with no range check, so any value, including negative ones,
            ' is stored as given. The two expression arguments and the format code are all
            ' strings in adjacent positions, so their order must match this signature.
            Me.IsDataLabelVisible = isDataLabelVisible
            Me.DataLabelValueExternalExpressionName = dataLabelValueExternalExpressionName
            Me.DataLabelFormatCode = dataLabelFormatCode
            Me.IsDataLabelAutoPositionable = isDataLabelAutoPositionable
            Me.DataLabelRotation = dataLabelRotation
            ' The parameter is spelled dataLabelPosistion. A named-argument call must use that
            ' spelling, not the spelling of the DataLabelPosition field.
            Me.DataLabelPosition = dataLabelPosistion
            Me.DataLabelValueInternalExpressionName = dataLabelValueInternalExpressionName
        End Sub

    End Structure

    ''' <summary>
    ''' Represents a chart category group with label, group external expression and group internal expression.
    ''' </summary>
    Public Structure ChartCategoryProperties
        ''' <summary>
        ''' Represents the chart name of the report (The ChartName must be provided as same as what specified in the ReportViewer chart control).
        ''' </summary>
        Public ChartName As String
        ''' <summary>
        ''' Represents the chart category group name.
        ''' </summary>
        Public CategoryGroupName As String
        ''' <summary>
        ''' Represents the chart category group external expression name.
        ''' </summary>
        Public CategoryGroupExternalExpressionName As String
        ''' <summary>
        ''' Represents the chart category group internal expression name.
        ''' </summary>
        Public CategoryGroupInternalExpressionName As String
        ''' <summary>
        ''' Represents the chart category group lable external expression name.
        ''' </summary>
        Public CategoryLabelExternalExpressionName As String
        ''' <summary>
        ''' Represents the chart category group lable internal expression name.
        ''' </summary>
        Public CategoryLabelInternalExpressionName As String

        ''' <summary>
        ''' Initializes a new instance of the ChartCategory structure for a chart.
        ''' </summary>
        ''' <param name="chartName">Specifies the chart name (The ChartName must be provided as same as what specified in the ReportViewer chart control).</param>
        ''' <param name="groupName">Represents the chart category group name.</param>
        ''' <param name="groupExternalExpressionName">Represents the chart category group lable external expression name.</param>
        ''' <param name="labelExternalExpressionName">Represents the chart category group lable external expression name.</param>
        ''' <param name="groupInternalExpressionName">Represents the chart category group internal expression name.</param>
        ''' <param name="labelInternalExpressionName">Represents the chart category group internal expression name.</param>
        ''' <remarks>To be used for ChartCategoryPropertiesData and ChartCategorySubTypeData.</remarks>
        Public Sub New(ByVal chartName As String, ByVal groupName As String, ByVal groupExternalExpressionName As String, _
                       ByVal labelExternalExpressionName As String, Optional ByVal groupInternalExpressionName As String = "", Optional ByVal labelInternalExpressionName As String = "")
            ' Positional callers must follow the parameter order, which differs from the field
            ' order: the label external expression is the fourth argument, ahead of both
            ' internal expressions. All six arguments are strings, so a swapped order still
            ' compiles and stores values in the wrong fields.
            Me.ChartName = chartName
            ' This works without Me. only because the parameter is named groupName, not
            ' CategoryGroupName. If a parameter is renamed to match its field in any letter
            ' case, the unqualified name binds to the parameter and the field stays Nothing.
            CategoryGroupName = groupName
            CategoryGroupExternalExpressionName = groupExternalExpressionName
            CategoryLabelExternalExpressionName = labelExternalExpressionName
            ' The two internal expression names default to an empty string when omitted. A
            ' default-constructed structure leaves all six fields Nothing.
            CategoryGroupInternalExpressionName = groupInternalExpressionName
            CategoryLabelInternalExpressionName = labelInternalExpressionName
        End Sub

    End Structure

    ''' <summary>
    ''' Represents a chart category group with label, group external expression and group internal expression.
    ''' </summary>
    Public Structure UserSpecificChartCategoryProperties
        ''' <summary>
        ''' Represents the chart name of the report (The ChartName must be provided as same as what specified in the ReportViewer chart control).
        ''' </summary>
        Public ChartName As String
        ''' <summary>
        ''' Represents the group name.
        ''' </summary>
        Public GroupName As String
        ''' <summary>
        ''' Represents the group on field name.
        ''' </summary>
        Public GroupOnFieldName As String
        ''' <summary>
        ''' Represents the group label name.
        ''' </summary>
        Public GroupLabelName As String
        ''' <summary>
        ''' Represents the group on field explicit function name.
        ''' </summary>
        Public FieldExplicitFunctionName As String
        ''' <summary>
        ''' Represents the group label explicit function name.
        ''' </summary>
        Public LabelExplicitFunctionName As String

        ''' <summary>
        ''' Initializes a new instance of the ChartCategory structure for a chart.
        ''' </summary>
        ''' <param name="chartName">Specifies the chart name (The ChartName must be provided as same as what specified in the ReportViewer chart control).</param>
        ''' <param name="groupName">Represents the chart category group name.</param>
        ''' <param name="groupOnFieldName">Represents the chart category group on field name.</param>
        ''' <param name="groupLabelName">Represents the chart category group label name.</param>
        ''' <param name="fieldExplicitFunctionName">Represents the chart category group on field explicit function name.</param>
        ''' <param name="labelExplicitFunctionName">Represents the chart category group label explicite function name.</param>
        ''' <remarks>To be used for ChartCategoryPropertiesData and ChartCategorySubTypeData.</remarks>
        Public Sub New(ByVal chartName As String, ByVal groupName As String, ByVal groupOnFieldName As String, _
                       ByVal groupLabelName As String, Optional ByVal fieldExplicitFunctionName As String = "", Optional ByVal labelExplicitFunctionName As String = "")
            ' Every parameter matches its field name apart from letter case, so each
            ' assignment relies on Me. to reach the field. All four optional and required
            ' arguments are strings, so their order must follow this signature.
            Me.ChartName = chartName
            Me.GroupName = groupName
            Me.GroupOnFieldName = groupOnFieldName
            Me.GroupLabelName = groupLabelName
            Me.FieldExplicitFunctionName = fieldExplicitFunctionName
            Me.LabelExplicitFunctionName = labelExplicitFunctionName
        End Sub

    End Structure

    ''' <summary>
    ''' Represents chart dynamic series properties.
    ''' </summary>
    ''' <remarks>To be used for DynamicSeriesGroupingData.</remarks>
    Public Structure ChartDynamicSeriesProperties
        ''' <summary>
        ''' Represents the the dynamic series group name of the chart.
        ''' </summary>
        Public DynamicSeriesGroupName As String
        ''' <summary>
        ''' Represents the dynamic series group external expression.
        ''' </summary>
        Public DynamicSeriesGroupExternalExpressionName As String
        ''' <summary>
        ''' Represents the dynamic series group internal expression.
        ''' </summary>
        Public DynamicSeriesGroupInternalExpressionName As String
        ''' <summary>
        ''' Represents the dynamic series group lable external expression.
        ''' </summary>
        Public DynamicSeriesLabelExternalExpressionName As String
        ''' <summary>
        ''' Represents the dynamic series group lable internal expression.
        ''' </summary>
        Public DynamicSeriesLabelInternalExpressionName As String

        ''' <summary>
        ''' Initializes a new instance of the DynamicSeriesGruoping structure for special chart types like Gant and Pareto.
        ''' </summary>
        ''' <param name="dynamicSeriesGroupName">Represents the the dynamic series group name of the chart.</param>
        ''' <param name="dynamicSeriesGroupExternalExpressionName">Represents the dynamic series group external expression.</param>
        ''' <param name="dynamicSeriesLabelExternalExpressionName">Represents the dynamic series group lable external expression.</param>
        ''' <param name="dynamicSeriesGroupInternalExpressionName">Represents the dynamic series group internal expression name.</param>
        ''' <param name="dynamicSeriesLabelInternalExpressionName">Represents the dynamic series group internal expression name.</param>
        ''' <remarks>To be used for DynamicSeriesGroupingData and DynamicSeriesLabelSubTypeData.</remarks>
        Public Sub New(ByVal dynamicSeriesGroupName As String, ByVal dynamicSeriesGroupExternalExpressionName As String, _
        ByVal dynamicSeriesLabelExternalExpressionName As String, Optional ByVal dynamicSeriesGroupInternalExpressionName As String = "", Optional ByVal dynamicSeriesLabelInternalExpressionName As String = "")
            ' The label external expression comes third, before both optional internal
            ' expressions. This differs from the field declaration order, where the group
            ' internal expression comes second. Every argument is a string, so a misordered
            ' positional call still compiles.
            Me.DynamicSeriesGroupName = dynamicSeriesGroupName
            Me.DynamicSeriesGroupExternalExpressionName = dynamicSeriesGroupExternalExpressionName
            Me.DynamicSeriesLabelExternalExpressionName = dynamicSeriesLabelExternalExpressionName
            ' The optional internal expressions default to an empty string, not Nothing. A
            ' structure built with the parameterless form leaves them Nothing, so both values
            ' can reach the code that reads these fields.
            Me.DynamicSeriesGroupInternalExpressionName = dynamicSeriesGroupInternalExpressionName
            Me.DynamicSeriesLabelInternalExpressionName = dynamicSeriesLabelInternalExpressionName
        End Sub

    End Structure

    ''' <summary>
    ''' Represents chart data parameters.
    ''' </summary>
    ''' <remarks>To be used for getting ChartDataParameters from the provided reportName and chartName</remarks>
    Public Structure ChartDataParameters
        ''' <summary>
        ''' Represents the column index of the chart data source (0 based).
        ''' </summary>
        Public ColumnIndex As Int32
        ''' <summary>
        ''' Represents the column name of the chart data source.
        ''' </summary>
        Public ColumnName As String
        ''' <summary>
        ''' Represents the column type of the chart data source.
        ''' </summary>
        Public ColumnType As String
        ''' <summary>
        ''' Represents the chart data internal expression.
        ''' </summary>
        Public InternalExpression As String
        ''' <summary>
        ''' Represents the chart data external expression.
        ''' </summary>
        Public ExternalExpression As String

        ''' <summary>
        ''' Initializes a new instance of ChartDataParameters with column name, column type, internal expression and external expression.
        ''' </summary>
        ''' <param name="columnName">Specifies the column name of the chart data source.</param>
        ''' <param name="columnIndex">Specifies the column index of the chart data source (0 based).</param>
        ''' <param name="columnType">Specifies the column type of the chart data source.</param>
        ''' <param name="internalExpression">Specifies the chart data internal expression.</param>
        ''' <param name="externalExpression">Specifies the chart data internal expression.</param>
        ''' <remarks>To be used for LineChartData, PieChartData, DynamicSeriesLabelSubTypeData and ChartDataValueSubTypeData.</remarks>
        Public Sub New(ByVal columnIndex As Int32, ByVal columnName As String, ByVal columnType As String, _
                       ByVal internalExpression As String, ByVal externalExpression As String)
            ' Column index comes first and column name second. Internal and external
            ' expressions are both strings in the last two positions, so swapping them
            ' compiles and reverses what the fields hold.
            Me.ColumnIndex = columnIndex
            Me.ColumnName = columnName
            Me.ColumnType = columnType
            Me.InternalExpression = internalExpression
            Me.ExternalExpression = externalExpression
        End Sub
    End Structure

    ''' <summary>
    ''' Represents chart general properties.
    ''' </summary>
    ''' <remarks>To be used for getting ChartDataParameters from the provided reportName and chartName</remarks>
    Public Structure ChartGeneralProperties
        ''' <summary>
        ''' Represents the chart name.
        ''' </summary>
        Public ChartName As String
        ''' <summary>
        ''' Represents the chart title.
        ''' </summary>
        Public ChartTitle As String
        ''' <summary>
        ''' Represents the chart type name.
        ''' </summary>
        Public ChartTypeName As String
        ''' <summary>
        ''' Represents the chart sub type name.
        ''' </summary>
        Public ChartSubTypeName As String
        ''' <summary>
        ''' Represents the chart palette type name.
        ''' </summary>
        Public ChartPaletteTypeName As String

        ''' <summary>
        ''' Initializes a new instance of ChartGeneralProperties with chart name, chart title, chart type name, chart sub type name and chart palette type name.
        ''' </summary>
        ''' <param name="chartName">Specifies the chart name.</param>
        ''' <param name="chartTitle">Specifies the chart title.</param>
        ''' <param name="chartTypeName">Specifies the chart type name.</param>
        ''' <param name="chartSubTypeName">Specifies the chart sub type name.</param>
        ''' <param name="chartPaletteTypeName">Specifies the chart palette type name.</param>
        ''' <remarks>To be used for ChartGeneralPropertiesData and ChartGeneralPropertiesSubTypeData.</remarks>
        Public Sub New(ByVal chartName As String, ByVal chartTitle As String, ByVal chartTypeName As String, _
                       ByVal chartSubTypeName As String, ByVal chartPaletteTypeName As String)
            ' All five parameters are strings and are passed by position. Swapping title,
            ' type, subtype or palette compiles without error and stores the values in the
            ' wrong fields.
            Me.ChartName = chartName
            Me.ChartTitle = chartTitle
            Me.ChartTypeName = chartTypeName
            Me.ChartSubTypeName = chartSubTypeName
            Me.ChartPaletteTypeName = chartPaletteTypeName
        End Sub
    End Structure

    ''' <summary>
    ''' Represents a chart lengend properties
    ''' </summary>
    ''' <remarks>To be used for ChartLegendPropertiesData</remarks>
    Public Structure ChartLegendProperties
        ''' <summary>
        ''' Represents the chart name.
        ''' </summary>
        Public ChartName As String
        ''' <summary>
        ''' Represents a boolean parameter to show the chart legend.
        ''' </summary>
        Public IsLegendVisible As Boolean
        ''' <summary>
        ''' Represents the chart legend layout value.
        ''' </summary>
        Public LegendLayoutName As String
        ''' <summary>
        ''' Represents the chart legend position value.
        ''' </summary>
        Public LegendPositionName As String

        ''' <summary>
        ''' Initializes a new instance of ChartLegendProperties with chart name and boolean type legend visible value.
        ''' </summary>
        ''' <param name="chartName">Specifies the chart name.</param>
        ''' <param name="isShowLegend">Represents a boolean parameter to show the chart legend.</param>
        ''' <param name="legendLayoutName">Represents the chart legend layout value.</param>
        ''' <param name="legendPositionName">Represents the chart legend position value.</param>
        ''' <remarks>To be used for ChartLegendPropertiesData.</remarks>
        Public Sub New(ByVal chartName As String, ByVal isShowLegend As Boolean, ByVal legendLayoutName As String, ByVal legendPositionName As String)
            ' The legend layout and position names are stored as given, with no check against
            ' any set of allowed values.
            Me.ChartName = chartName
            ' The unqualified name reaches the field only because the parameter is named
            ' isShowLegend. Renaming it to isLegendVisible would make this line assign the
            ' parameter to itself and leave the field False.
            IsLegendVisible = isShowLegend
            Me.LegendLayoutName = legendLayoutName
            Me.LegendPositionName = legendPositionName
        End Sub
    End Structure

#End Region

End Class
