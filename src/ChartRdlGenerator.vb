''' <summary>
''' Builds the chart element of an RDL report as a graph of RDL.* objects, reading the user's
''' settings from the RdlGenerator given to the constructor and turning their free-text names into
''' RDL enum values. CreateBodyReportItemsChart is the entry point: it first calls
''' GetChartProperties, which fills the name, title, type, subtype and palette fields, then
''' assembles the chart from one small Create* builder per child element. Most elements carry an
''' Items array paired by position with an ItemsElementName array. Chart series, static series
''' members and data labels are all matched by the same index into the generator's data value list,
''' and there is one category grouping per category entry. Nearly every builder catches and logs its
''' own exceptions through the generator's ReportManager, so a failure yields a partly filled
''' element rather than stopping the build.
''' </summary>
Friend Class ChartRdlGenerator

    'To handler Class Level Variables
#Region "local variable(s) and property(ies)"

    '---------------Only Class level variables and property(ies) declaration will start from here--------------
    Private _reportGenerator As RdlGenerator
    ''' <summary>
    ''' Label passed as the first argument of every WriteToLog call in this class, so log entries
    ''' can be traced back to it.
    ''' </summary>
    Private _myName As String = "Pelvera RVM - ChartRdlGenerator"

    ''' <summary>
    ''' Exposed through lstChartGeneralProperties; GetChartProperties reads the generator's list of
    ''' the same name, not this field.
    ''' </summary>
    Friend _lstChartGeneralProperties As List(Of ReportSettings.ChartGeneralProperties)

    Private _chartReportName As String = ""

    'We should convert these user specified strings to the strings understandable by RDL specification as per the following schema.
    Private _chartName As String = ""

    ''' <summary>
    ''' Filled by GetChartProperties and written into the chart title by CreateChartTitle; stays
    ''' empty if the generator has no general properties entry.
    ''' </summary>
    Private _chartTitleName As String = ""


    'We have string type name provided by user about chart type. But in RDL schema, it expects us to explicitly provide ChartTypeType
    Private _chartTypeName As String = ""
    ''' <summary>
    ''' Raw palette name from the user; ConvertChartTypeNamesIntoRdlReadableFormat turns it into
    ''' _chartTypePalette.
    ''' </summary>
    Private _chartPaletteTypeName As String = ""

    'We have string type name provided by user about chart subtype. But in RDL schema, it expects us to explicitly provide ChartTypeSubtype.
    Private _chartSubTypeName As String = ""

    ''' <summary>
    ''' These three enum fields start at their default member and are overwritten only by the name
    ''' conversion; CreateBodyReportItemsChart writes them into the chart whatever they hold at that
    ''' point.
    ''' </summary>
    Private _chartType As New RDL.ChartTypeType
    Private _chartSubType As New RDL.ChartTypeSubtype
    Private _chartTypePalette As New RDL.ChartTypePalette


#End Region

    ''' <summary>
    ''' Plain accessor over _lstChartGeneralProperties; the chart build reads the generator's list
    ''' instead.
    ''' </summary>
    Friend Property lstChartGeneralProperties() As List(Of ReportSettings.ChartGeneralProperties)
        Get
            Return _lstChartGeneralProperties
        End Get
        Set(ByVal value As List(Of ReportSettings.ChartGeneralProperties))
            _lstChartGeneralProperties = value
        End Set
    End Property


    ''' <summary>
    ''' Copies the first general properties entry from the generator into the name fields and then
    ''' converts the names to RDL enums. Returns True only when an entry existed and nothing threw.
    ''' Entries after index 0 are ignored. With an empty list the fields keep their current values
    ''' and False is returned; the only caller ignores the result.
    ''' </summary>
    Private Function GetChartProperties() As Boolean

        Try

            ' Set to False first so every exit other than the success line reports failure.
            GetChartProperties = False

            ''Only one chart for adding should be declared
            If _reportGenerator.lstChartGeneralProperties.Count > 0 Then

                'We should convert these user specified strings to the strings understandable by RDL specification as per the following schema.
                _chartName = _reportGenerator.lstChartGeneralProperties(0).ChartName
                ' Title text reaches the chart only through CreateChartTitle, which must therefore
                ' run after this method.
                _chartTitleName = _reportGenerator.lstChartGeneralProperties(0).ChartTitle

                ' These three names are raw user text and are not used directly; only their
                ' converted enum values reach the chart.
                _chartTypeName = _reportGenerator.lstChartGeneralProperties(0).ChartTypeName
                _chartSubTypeName = _reportGenerator.lstChartGeneralProperties(0).ChartSubTypeName
                _chartPaletteTypeName = _reportGenerator.lstChartGeneralProperties(0).ChartPaletteTypeName

                ' Runs only after all three names are read, because it writes _chartType,
                ' _chartSubType and _chartTypePalette from them; its Boolean result is not
                ' checked, and its own failures are logged inside it.
                Call ConvertChartTypeNamesIntoRdlReadableFormat(_chartTypeName, _chartSubTypeName, _chartPaletteTypeName)

                'Has succeeded
                GetChartProperties = True

            End If


        Catch ex As Exception
            GetChartProperties = False
            ' The error is shown in a modal message box titled with this method's name and also
            ' logged, so the build pauses until the user dismisses it.
            System.Windows.Forms.MessageBox.Show(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Maps the user's type, subtype and palette names to RDL enums, comparing without regard to
    ''' case. Each chart type accepts only its own subtypes; an unknown subtype falls back to Plain,
    ''' or to HighLowClose for Stock. An empty or unknown type name leaves _chartType and
    ''' _chartSubType untouched, while the palette is rewritten on every call. Example: "bar" with
    ''' "stacked" gives Bar and Stacked; "Line" with "Stacked" gives Line and Plain, because Line
    ''' accepts only Plain or Smooth.
    ''' </summary>
    Private Function ConvertChartTypeNamesIntoRdlReadableFormat(ByVal userSpecifiedChartTypeName As String, ByVal userSpecifiedChartSubTypeName As String, ByVal userSpecifiedChartTypePaletteName As String) As Boolean

        Try

            ConvertChartTypeNamesIntoRdlReadableFormat = False

            '------------------For chart type and chart subtype conversion---------------------------------
            'Chart Type             
            If Not userSpecifiedChartTypeName = "" Then

                ' String.Compare with True ignores case, so "column" and "COLUMN" both select
                ' Column; an unmatched type name sets neither field.
                If String.Compare(userSpecifiedChartTypeName, "Column", True) = 0 Then
                    _chartType = RDL.ChartTypeType.Column

                    'Chart SubType
                    If String.Compare(userSpecifiedChartSubTypeName, "Plain", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    ElseIf String.Compare(userSpecifiedChartSubTypeName, "Stacked", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Stacked
                    ElseIf String.Compare(userSpecifiedChartSubTypeName, "PercentStacked", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.PercentStacked
                    Else
                        'Default subtype
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    End If

                ElseIf String.Compare(userSpecifiedChartTypeName, "Bar", True) = 0 Then
                    ' Bar accepts the same subtypes as Column: Plain, Stacked, PercentStacked,
                    ' with anything else becoming Plain.
                    _chartType = RDL.ChartTypeType.Bar

                    'Chart SubType
                    If String.Compare(userSpecifiedChartSubTypeName, "Plain", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    ElseIf String.Compare(userSpecifiedChartSubTypeName, "Stacked", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Stacked
                    ElseIf String.Compare(userSpecifiedChartSubTypeName, "PercentStacked", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.PercentStacked
                    Else
                        'Default subtype
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    End If

                ElseIf String.Compare(userSpecifiedChartTypeName, "line", True) = 0 Then
                    ' The literal is lower case, but the comparison ignores case, so "Line"
                    ' matches as well; Line accepts only Plain and Smooth.
                    _chartType = RDL.ChartTypeType.Line
                    'Chart SubType
                    If String.Compare(userSpecifiedChartSubTypeName, "Plain", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    ElseIf String.Compare(userSpecifiedChartSubTypeName, "Smooth", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Smooth
                    Else
                        'Default subtype
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    End If
                ElseIf String.Compare(userSpecifiedChartTypeName, "Pie", True) = 0 Then
                    ' Pie and Doughnut share one subtype set: Plain or Exploded, and any other
                    ' name becomes Plain.
                    _chartType = RDL.ChartTypeType.Pie
                    'Chart SubType
                    If String.Compare(userSpecifiedChartSubTypeName, "Plain", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    ElseIf String.Compare(userSpecifiedChartSubTypeName, "Exploded", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Exploded
                    Else
                        'Default subtype
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    End If

                ElseIf String.Compare(userSpecifiedChartTypeName, "Scatter", True) = 0 Then
                    ' Scatter's Line and SmoothLine subtypes are separate enum members from the
                    ' Line chart type's Smooth subtype.
                    _chartType = RDL.ChartTypeType.Scatter
                    'Chart SubType
                    If String.Compare(userSpecifiedChartSubTypeName, "Plain", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    ElseIf String.Compare(userSpecifiedChartSubTypeName, "Line", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Line
                    ElseIf String.Compare(userSpecifiedChartSubTypeName, "SmoothLine", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.SmoothLine
                    Else
                        'Default subtype
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    End If
                ElseIf String.Compare(userSpecifiedChartTypeName, "Bubble", True) = 0 Then
                    ' Both branches below set Plain, so Bubble always gets Plain whatever subtype
                    ' name is given.
                    _chartType = RDL.ChartTypeType.Bubble
                    'Chart SubType
                    If String.Compare(userSpecifiedChartSubTypeName, "Plain", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    Else
                        'Default subtype
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    End If

                ElseIf String.Compare(userSpecifiedChartTypeName, "Area", True) = 0 Then
                    ' Area accepts the same three subtypes as Column and Bar.
                    _chartType = RDL.ChartTypeType.Area
                    'Chart SubType
                    If String.Compare(userSpecifiedChartSubTypeName, "Plain", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    ElseIf String.Compare(userSpecifiedChartSubTypeName, "Stacked", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Stacked
                    ElseIf String.Compare(userSpecifiedChartSubTypeName, "PercentStacked", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.PercentStacked
                    Else
                        'Default subtype
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    End If

                ElseIf String.Compare(userSpecifiedChartTypeName, "Doughnut", True) = 0 Then
                    ' Same subtype handling as Pie.
                    _chartType = RDL.ChartTypeType.Doughnut
                    'Chart SubType
                    If String.Compare(userSpecifiedChartSubTypeName, "Plain", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    ElseIf String.Compare(userSpecifiedChartSubTypeName, "Exploded", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Exploded
                    Else
                        'Default subtype
                        _chartSubType = RDL.ChartTypeSubtype.Plain
                    End If

                ElseIf String.Compare(userSpecifiedChartTypeName, "Stock", True) = 0 Then
                    ' Stock is the only type whose fallback is not Plain; an empty or unknown
                    ' subtype gives HighLowClose.
                    _chartType = RDL.ChartTypeType.Stock
                    'Chart SubType
                    If String.Compare(userSpecifiedChartSubTypeName, "HighLowClose", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.HighLowClose
                    ElseIf String.Compare(userSpecifiedChartSubTypeName, "OpenHighLowClose", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.OpenHighLowClose
                    ElseIf String.Compare(userSpecifiedChartSubTypeName, "Candlestick", True) = 0 Then
                        _chartSubType = RDL.ChartTypeSubtype.Candlestick
                    Else
                        'Default subtype
                        _chartSubType = RDL.ChartTypeSubtype.HighLowClose
                    End If
                End If
            End If

            '----------------------------------------------------------------------------------------
            'Chart Type Palette Name            
            If Not userSpecifiedChartTypePaletteName = "" Then

                ' Several palette names contain a space or a hyphen, so "EarthTones" without the
                ' space does not match and ends at Default; only case is ignored.
                If String.Compare(userSpecifiedChartTypePaletteName, "Default", True) = 0 Then
                    _chartTypePalette = RDL.ChartTypePalette.Default
                ElseIf String.Compare(userSpecifiedChartTypePaletteName, "Earth Tones", True) = 0 Then
                    ' The user name "Earth Tones" with its space maps to the enum member
                    ' EarthTones.
                    _chartTypePalette = RDL.ChartTypePalette.EarthTones
                ElseIf String.Compare(userSpecifiedChartTypePaletteName, "Excel", True) = 0 Then
                    _chartTypePalette = RDL.ChartTypePalette.Excel
                ElseIf String.Compare(userSpecifiedChartTypePaletteName, "Gray Scale", True) = 0 Then
                    _chartTypePalette = RDL.ChartTypePalette.GrayScale
                ElseIf String.Compare(userSpecifiedChartTypePaletteName, "Light", True) = 0 Then
                    _chartTypePalette = RDL.ChartTypePalette.Light
                ElseIf String.Compare(userSpecifiedChartTypePaletteName, "Pastel", True) = 0 Then
                    _chartTypePalette = RDL.ChartTypePalette.Pastel
                ElseIf String.Compare(userSpecifiedChartTypePaletteName, "Semi-Transparent", True) = 0 Then
                    ' "Semi-Transparent" with its hyphen maps to SemiTransparent.
                    _chartTypePalette = RDL.ChartTypePalette.SemiTransparent
                Else
                    ' Any unrecognised palette name also ends at Default.
                    _chartTypePalette = RDL.ChartTypePalette.Default
                End If
            Else
                ' An empty palette name maps to Default too, whereas an empty type name leaves the
                ' type fields at their earlier values.
                _chartTypePalette = RDL.ChartTypePalette.Default
            End If


            'Has succeeded
            ConvertChartTypeNamesIntoRdlReadableFormat = True

        Catch ex As Exception
            ' Failures here are only logged, not shown to the user, unlike in GetChartProperties.
            ConvertChartTypeNamesIntoRdlReadableFormat = False
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Builds the whole chart element. GetChartProperties must run before the Items array is built,
    ''' because the array reads _chartSubType, _chartType and _chartTypePalette, and
    ''' CreateChartTitle reads _chartTitleName. The child builders run left to right while the array
    ''' is evaluated. If anything throws, the error is logged and the chart is returned with
    ''' whatever Name and Items had been set, never Nothing.
    ''' </summary>
    Friend Function CreateBodyReportItemsChart() As RDL.ChartType

        ' Created before the Try so the caller always receives an object.
        CreateBodyReportItemsChart = New RDL.ChartType

        ' These sizes are in inches. Below, each one is written as the number followed by "in".
        Dim chartHeight As Double = 7
        Dim chartLeft As Double
        Dim chartPointWidth As UInteger
        Dim chartTop As Double
        ' With these values the chart's right edge is at 0.15 + 6.875 = 7.025in and its bottom at
        ' 0.25 + 7 = 7.25in.
        Dim chartWidth As Double = 6.875

        ' Left and Top become the strings "0.15in" and "0.25in" in the Items array.
        chartLeft = 0.15
        ' PointWidth is written as a bare number, unlike the four sizes that receive an "in"
        ' suffix.
        chartPointWidth = 0
        chartTop = 0.25

        Try
            ' Its result is ignored, so the chart is still built when the generator has no general
            ' properties entry, using whatever name and enum values the fields already hold.
            Call GetChartProperties()

            ' Name comes from the first general properties entry.
            CreateBodyReportItemsChart.Name = _chartName

            ' Items and the ItemsElementName array on the next statement are parallel: entry i of
            ' one names entry i of the other, so both must keep the same 19 entries in the same
            ' order whenever a child is added, removed or moved. The DataSetName entry is taken
            ' straight from the generator's DatasetName.
            CreateBodyReportItemsChart.Items = New Object() {CreateChartLegend(), _chartSubType, CreateChartTitle(), chartHeight & "in", CreateChartCategoryAxis(), chartPointWidth, chartLeft & "in", CreateChartThreeDProperties(), _reportGenerator.DatasetName, CreateChartSeriesGroupings(), chartTop & "in", CreateChartPlotArea(), CreateChartValueAxis(), _chartType, chartWidth & "in", CreateChartCategoryGroupings(), _chartTypePalette, CreateChartData(), CreateChartStyle()}
            ' Order mirrors the Items array entry by entry; for example, position 2 pairs
            ' _chartSubType with Subtype and position 14 pairs _chartType with Type.
            CreateBodyReportItemsChart.ItemsElementName = New RDL.ItemsChoiceType27() {RDL.ItemsChoiceType27.Legend, RDL.ItemsChoiceType27.Subtype, RDL.ItemsChoiceType27.Title, RDL.ItemsChoiceType27.Height, RDL.ItemsChoiceType27.CategoryAxis, RDL.ItemsChoiceType27.PointWidth, RDL.ItemsChoiceType27.Left, RDL.ItemsChoiceType27.ThreeDProperties, RDL.ItemsChoiceType27.DataSetName, RDL.ItemsChoiceType27.SeriesGroupings, RDL.ItemsChoiceType27.Top, RDL.ItemsChoiceType27.PlotArea, RDL.ItemsChoiceType27.ValueAxis, RDL.ItemsChoiceType27.Type, RDL.ItemsChoiceType27.Width, RDL.ItemsChoiceType27.CategoryGroupings, RDL.ItemsChoiceType27.Palette, RDL.ItemsChoiceType27.ChartData, RDL.ItemsChoiceType27.Style}

        Catch ex As Exception
            ' Only logged; the caller still receives the chart object, possibly without Items.
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Wraps _chartTitleName in a title element; the text is filled in only after
    ''' GetChartProperties has run, which CreateBodyReportItemsChart does first.
    ''' </summary>
    Friend Function CreateChartTitle() As RDL.TitleType
        CreateChartTitle = New RDL.TitleType
        Try
            CreateChartTitle.Items = New Object() {_chartTitleName}
        Catch ex As Exception
            ' Like the other handlers here, it logs the class label, method name, error number and
            ' message, and the fresh object is still returned.
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds the 3D settings from the generator's Chart3D values. Enabled, rotation, perspective,
    ''' inclination, wall thickness and clustered are copied as they are; shading, projection mode
    ''' and drawing style are converted from names. Projection mode and drawing style are written
    ''' only when their names are non-empty, otherwise their Items slot holds Nothing. Shading is
    ''' always written, as None when its name is empty.
    ''' </summary>
    Friend Function CreateChartThreeDProperties() As RDL.ThreeDPropertiesType
        CreateChartThreeDProperties = New RDL.ThreeDPropertiesType

        ' These enum locals start at their default member, and a non-empty name that matches none
        ' of the branches below leaves that default in place, for example any projection mode
        ' other than Orthographic.
        Dim chart3DProjectionModeConverted As RDL.ThreeDPropertiesTypeProjectionMode
        Dim chart3DDrawingStyleConverted As RDL.ThreeDPropertiesTypeDrawingStyle
        Dim chart3DShadingConverted As RDL.ThreeDPropertiesTypeShading

        Try
            'Assign Chart3DProjectionMode
            If Not _reportGenerator.Chart3DProjectionModeName = "" Then
                ' Orthographic is the only projection name recognised; case is ignored.
                If String.Compare(_reportGenerator.Chart3DProjectionModeName, "Orthographic", True) = 0 Then
                    chart3DProjectionModeConverted = RDL.ThreeDPropertiesTypeProjectionMode.Orthographic
                End If
            End If

            'AssignChart3DShading
            If Not _reportGenerator.Chart3DShadingName = "" Then
                ' An empty shading name gives None, but a non-empty unrecognised one such as
                ' "Flat" keeps the enum default instead.
                If String.Compare(_reportGenerator.Chart3DShadingName, "Simple", True) = 0 Then
                    chart3DShadingConverted = RDL.ThreeDPropertiesTypeShading.Simple
                ElseIf String.Compare(_reportGenerator.Chart3DShadingName, "Real", True) = 0 Then
                    chart3DShadingConverted = RDL.ThreeDPropertiesTypeShading.Real
                End If
            Else
                chart3DShadingConverted = RDL.ThreeDPropertiesTypeShading.None
            End If

            'Assign Chart3DDrawingStyle
            If Not _reportGenerator.Chart3DDrawingStyleName = "" Then
                ' Cylinder and Cube are the only drawing style names recognised.
                If String.Compare(_reportGenerator.Chart3DDrawingStyleName, "Cylinder", True) = 0 Then
                    chart3DDrawingStyleConverted = RDL.ThreeDPropertiesTypeDrawingStyle.Cylinder
                ElseIf String.Compare(_reportGenerator.Chart3DDrawingStyleName, "Cube", True) = 0 Then
                    chart3DDrawingStyleConverted = RDL.ThreeDPropertiesTypeDrawingStyle.Cube
                End If
            End If

            ' The nine items are paired by position with the nine element names on the next
            ' statement. IIf evaluates both branches and returns Object, so the converted enum is
            ' boxed, and a blank name leaves Nothing in that slot.
            CreateChartThreeDProperties.Items = New Object() {_reportGenerator.IsChartThreeDEffectEnabled, _reportGenerator.Chart3DRotationAngle, _reportGenerator.Chart3DPerspectivePercentage, _reportGenerator.Chart3DInclinationAngle, chart3DShadingConverted, _reportGenerator.Chart3DWallThicknessPercentage, _reportGenerator.IsChart3DClustered, IIf(Not _reportGenerator.Chart3DProjectionModeName = "", chart3DProjectionModeConverted, Nothing), IIf(Not _reportGenerator.Chart3DDrawingStyleName = "", chart3DDrawingStyleConverted, Nothing)}

            ' Keeps the same nine positions as the Items array, so its two conditional entries
            ' must test the same names as the two above to stay paired.
            CreateChartThreeDProperties.ItemsElementName = New RDL.ItemsChoiceType26() {RDL.ItemsChoiceType26.Enabled, RDL.ItemsChoiceType26.Rotation, RDL.ItemsChoiceType26.Perspective, RDL.ItemsChoiceType26.Inclination, RDL.ItemsChoiceType26.Shading, RDL.ItemsChoiceType26.WallThickness, RDL.ItemsChoiceType26.Clustered, IIf(Not _reportGenerator.Chart3DProjectionModeName = "", RDL.ItemsChoiceType26.ProjectionMode, Nothing), IIf(Not _reportGenerator.Chart3DDrawingStyleName = "", RDL.ItemsChoiceType26.DrawingStyle, Nothing)}

        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' The chart background is fixed to White; no user setting reaches it.
    ''' </summary>
    Friend Function CreateChartStyle() As RDL.StyleType
        CreateChartStyle = New RDL.StyleType
        Try
            ' The single colour string is paired with BackgroundColor on the next statement.
            CreateChartStyle.Items = New Object() {"White"}
            CreateChartStyle.ItemsElementName = New RDL.ItemsChoiceType5() {RDL.ItemsChoiceType5.BackgroundColor}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Builds the legend from the first legend properties entry only. With an empty list,
    ''' visibility stays False, the position falls back to BottomCenter and the layout to Row, so a
    ''' hidden legend is still written.
    ''' </summary>
    Friend Function CreateChartLegend() As RDL.LegendType

        CreateChartLegend = New RDL.LegendType

        ' Every branch of the position chain below ends in an assignment, including the Else, so
        ' this always receives a value.
        Dim LegendPositionConverted As RDL.LegendTypePosition
        Dim LegendLayoutConverted As RDL.LegendTypeLayout
        ' These values are used as they are when the generator has no legend entry.
        Dim isLegendVisible As Boolean = False
        Dim chartLegendPosition As String = ""
        Dim chartLegendLayout As String = ""

        Try

            ' Only index 0 is read; further entries have no effect.
            If _reportGenerator.lstChartLegendProperties.Count > 0 Then

                'Legend Visible 
                isLegendVisible = _reportGenerator.lstChartLegendProperties(0).IsLegendVisible

                'Legend Position           
                chartLegendPosition = _reportGenerator.lstChartLegendProperties(0).LegendPositionName

                'Legend Layout
                chartLegendLayout = _reportGenerator.lstChartLegendProperties(0).LegendLayoutName

            End If


            'The default vaule is BottomCenter. From the user, if something other that BottomCenter has been specified convert both the position
            'and the layout name in a RDL understandable form.
            If String.Compare(chartLegendPosition, "TopLeft", True) = 0 Then
                LegendPositionConverted = RDL.LegendTypePosition.TopLeft
            ElseIf String.Compare(chartLegendPosition, "TopCenter", True) = 0 Then
                LegendPositionConverted = RDL.LegendTypePosition.TopCenter
            ElseIf String.Compare(chartLegendPosition, "TopRight", True) = 0 Then
                LegendPositionConverted = RDL.LegendTypePosition.TopRight
            ElseIf String.Compare(chartLegendPosition, "LeftTop", True) = 0 Then
                LegendPositionConverted = RDL.LegendTypePosition.LeftTop
            ElseIf String.Compare(chartLegendPosition, "LeftCenter", True) = 0 Then
                LegendPositionConverted = RDL.LegendTypePosition.LeftCenter
            ElseIf String.Compare(chartLegendPosition, "LeftBottom", True) = 0 Then
                LegendPositionConverted = RDL.LegendTypePosition.LeftBottom
            ElseIf String.Compare(chartLegendPosition, "RightTop", True) = 0 Then
                LegendPositionConverted = RDL.LegendTypePosition.RightTop
            ElseIf String.Compare(chartLegendPosition, "RightCenter", True) = 0 Then
                LegendPositionConverted = RDL.LegendTypePosition.RightCenter
            ElseIf String.Compare(chartLegendPosition, "RightBottom", True) = 0 Then
                LegendPositionConverted = RDL.LegendTypePosition.RightBottom
            ElseIf String.Compare(chartLegendPosition, "BottomLeft", True) = 0 Then
                LegendPositionConverted = RDL.LegendTypePosition.BottomLeft
            ElseIf String.Compare(chartLegendPosition, "BottomCenter", True) = 0 Then
                LegendPositionConverted = RDL.LegendTypePosition.BottomCenter
            ElseIf String.Compare(chartLegendPosition, "BottomRight", True) = 0 Then
                LegendPositionConverted = RDL.LegendTypePosition.BottomRight
            Else
                ' Any unmatched name, including the empty string left by an absent entry, lands
                ' here; for example "Bottom" alone is not a listed name and gives BottomCenter.
                LegendPositionConverted = RDL.LegendTypePosition.BottomCenter
            End If

            'The default legend layout is Row. From the user, if Table, Row or Column has been specified convert it in a 
            'RDL understandable form.
            If String.Compare(chartLegendLayout, "Table", True) = 0 Then
                ' Table, Row and Column are the only layouts recognised, case ignored.
                LegendLayoutConverted = RDL.LegendTypeLayout.Table
            ElseIf String.Compare(chartLegendLayout, "Row", True) = 0 Then
                LegendLayoutConverted = RDL.LegendTypeLayout.Row
            ElseIf String.Compare(chartLegendLayout, "Column", True) = 0 Then
                LegendLayoutConverted = RDL.LegendTypeLayout.Column
            Else
                ' Unknown or empty layout names give Row, the same result as naming Row
                ' explicitly.
                LegendLayoutConverted = RDL.LegendTypeLayout.Row
            End If
            ' Four items paired by position with Visible, Style, Position and Layout on the next
            ' statement; the style is always a solid legend border.
            CreateChartLegend.Items = New Object() {isLegendVisible, CreateChartLegendStyle(), LegendPositionConverted, LegendLayoutConverted}
            CreateChartLegend.ItemsElementName = New RDL.ItemsChoiceType24() {RDL.ItemsChoiceType24.Visible, RDL.ItemsChoiceType24.Style, RDL.ItemsChoiceType24.Position, RDL.ItemsChoiceType24.Layout}

        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Legend style holding only a border style.
    ''' </summary>
    Friend Function CreateChartLegendStyle() As RDL.StyleType
        CreateChartLegendStyle = New RDL.StyleType
        Try
            ' Single entry paired with BorderStyle on the next statement.
            CreateChartLegendStyle.Items = New Object() {CreateChartLegendStyleBorderStyle()}
            CreateChartLegendStyle.ItemsElementName = New RDL.ItemsChoiceType5() {RDL.ItemsChoiceType5.BorderStyle}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Solid border given through the Default entry, the RDL border value that applies to every
    ''' side not set separately; the same pattern repeats for the plot area and all grid lines.
    ''' </summary>
    Friend Function CreateChartLegendStyleBorderStyle() As RDL.BorderColorStyleWidthType
        CreateChartLegendStyleBorderStyle = New RDL.BorderColorStyleWidthType
        Try
            CreateChartLegendStyleBorderStyle.Items = New Object() {"Solid"}
            CreateChartLegendStyleBorderStyle.ItemsElementName = New RDL.ItemsChoiceType3() {RDL.ItemsChoiceType3.Default}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The plot area carries only a style: a solid border on a LightGrey background.
    ''' </summary>
    Friend Function CreateChartPlotArea() As RDL.PlotAreaType
        CreateChartPlotArea = New RDL.PlotAreaType
        Try
            CreateChartPlotArea.Items = New Object() {CreateChartPlotAreaStyle()}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    Friend Function CreateChartPlotAreaStyle() As RDL.StyleType
        CreateChartPlotAreaStyle = New RDL.StyleType
        Try
            ' The border style and the colour string pair with BorderStyle and BackgroundColor in
            ' that order.
            CreateChartPlotAreaStyle.Items = New Object() {CreateChartPlotAreaBorderStyle(), "LightGrey"}
            CreateChartPlotAreaStyle.ItemsElementName = New RDL.ItemsChoiceType5() {RDL.ItemsChoiceType5.BorderStyle, RDL.ItemsChoiceType5.BackgroundColor}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Same Solid border through the Default entry as the legend border.
    ''' </summary>
    Friend Function CreateChartPlotAreaBorderStyle() As RDL.BorderColorStyleWidthType
        CreateChartPlotAreaBorderStyle = New RDL.BorderColorStyleWidthType
        Try
            CreateChartPlotAreaBorderStyle.Items = New Object() {"Solid"}
            CreateChartPlotAreaBorderStyle.ItemsElementName = New RDL.ItemsChoiceType3() {RDL.ItemsChoiceType3.Default}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Always exactly one series grouping, whose single static series holds one member per data
    ''' value entry.
    ''' </summary>
    Friend Function CreateChartSeriesGroupings() As RDL.SeriesGroupingsType
        CreateChartSeriesGroupings = New RDL.SeriesGroupingsType
        Try
            CreateChartSeriesGroupings.SeriesGrouping = New RDL.SeriesGroupingType() {CreateChartSeriesGroupingGrouping()}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The grouping's items are a single static series.
    ''' </summary>
    Friend Function CreateChartSeriesGroupingGrouping() As RDL.SeriesGroupingType
        CreateChartSeriesGroupingGrouping = New RDL.SeriesGroupingType
        Try
            CreateChartSeriesGroupingGrouping.Items = New RDL.StaticSeriesType() {CreateChartSeriesGroupingStaticSeries()}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sizes StaticMember to the number of data value entries, then fills each slot with that
    ''' entry's StaticSeriesLabelName. For an empty list, ReDim with upper bound -1 gives an empty
    ''' array and the loop never runs.
    ''' </summary>
    Friend Function CreateChartSeriesGroupingStaticSeries() As RDL.StaticSeriesType

        CreateChartSeriesGroupingStaticSeries = New RDL.StaticSeriesType
        Dim count As Integer

        Try
            ' Upper bound is Count - 1, so three entries give slots 0 to 2; CreateChartData walks
            ' the same list with the same index, keeping static member i and chart series i
            ' aligned.
            ReDim CreateChartSeriesGroupingStaticSeries.StaticMember(_reportGenerator.lstChartDataValueProperties.Count - 1)
            For count = 0 To _reportGenerator.lstChartDataValueProperties.Count - 1
                CreateChartSeriesGroupingStaticSeries.StaticMember(count) = CreateChartSeriesGroupingStaticSeriesStaticMember(_reportGenerator.lstChartDataValueProperties(count).StaticSeriesLabelName)
            Next
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Static member whose only item is the given label string; no element-name array is set.
    ''' </summary>
    Friend Function CreateChartSeriesGroupingStaticSeriesStaticMember(ByVal labelName As String) As RDL.StaticMemberType
        CreateChartSeriesGroupingStaticSeriesStaticMember = New RDL.StaticMemberType
        Try
            CreateChartSeriesGroupingStaticSeriesStaticMember.Items = New String() {labelName}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' One category grouping per category properties entry, built in list order from that entry's
    ''' group name, label expression and group expression. An empty list gives an empty
    ''' CategoryGrouping array, since ReDim with -1 yields zero elements.
    ''' </summary>
    Friend Function CreateChartCategoryGroupings() As RDL.CategoryGroupingsType
        CreateChartCategoryGroupings = New RDL.CategoryGroupingsType
        Dim count As Integer
        Try
            ReDim CreateChartCategoryGroupings.CategoryGrouping(_reportGenerator.lstChartCategoryProperties.Count - 1)

            For count = 0 To _reportGenerator.lstChartCategoryProperties.Count - 1
                ' Argument order matters: group name, then label expression, then group
                ' expression, matching the parameters of CreateChartCategoryGroupingsGrouping.
                CreateChartCategoryGroupings.CategoryGrouping(count) = CreateChartCategoryGroupingsGrouping(_reportGenerator.lstChartCategoryProperties(count).CategoryGroupName, _reportGenerator.lstChartCategoryProperties(count).CategoryLabelInternalExpressionName, _reportGenerator.lstChartCategoryProperties(count).CategoryGroupInternalExpressionName)
            Next

        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Each category grouping wraps exactly one dynamic categories element.
    ''' </summary>
    Friend Function CreateChartCategoryGroupingsGrouping(ByVal groupName As String, ByVal labelInternalExpressionName As String, ByVal groupInternalExpressionName As String) As RDL.CategoryGroupingType
        CreateChartCategoryGroupingsGrouping = New RDL.CategoryGroupingType
        Try
            CreateChartCategoryGroupingsGrouping.Items = New RDL.DynamicCategoriesType() {CreateChartCategoryGroupingsDynamicCategories(groupName, labelInternalExpressionName, groupInternalExpressionName)}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Dynamic categories hold the grouping first and the label expression second; the label
    ''' expression is passed through as a plain string item.
    ''' </summary>
    Friend Function CreateChartCategoryGroupingsDynamicCategories(ByVal groupName As String, ByVal labelInternalExpressionName As String, ByVal groupInternalExpressionName As String) As RDL.DynamicCategoriesType
        CreateChartCategoryGroupingsDynamicCategories = New RDL.DynamicCategoriesType
        Try
            CreateChartCategoryGroupingsDynamicCategories.Items = New Object() {CreateChartCategoryGroupingsDynamicCategoriesGrouping(groupName, groupInternalExpressionName), labelInternalExpressionName}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Group named groupName whose single GroupExpressions child is paired with the
    ''' GroupExpressions element name.
    ''' </summary>
    Friend Function CreateChartCategoryGroupingsDynamicCategoriesGrouping(ByVal groupName As String, ByVal groupInternalExpressionName As String) As RDL.GroupingType
        CreateChartCategoryGroupingsDynamicCategoriesGrouping = New RDL.GroupingType
        Try
            CreateChartCategoryGroupingsDynamicCategoriesGrouping.Name = groupName
            CreateChartCategoryGroupingsDynamicCategoriesGrouping.Items = New RDL.GroupExpressionsType() {CreateChartCategoryGroupingsDynamicCategoriesGroupExpressions(groupName, groupInternalExpressionName)}
            CreateChartCategoryGroupingsDynamicCategoriesGrouping.ItemsElementName = New RDL.ItemsChoiceType17() {RDL.ItemsChoiceType17.GroupExpressions}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Holds exactly one group expression, the given internal expression string.
    ''' </summary>
    Friend Function CreateChartCategoryGroupingsDynamicCategoriesGroupExpressions(ByVal groupName As String, ByVal groupInternalExpressionName As String) As RDL.GroupExpressionsType
        CreateChartCategoryGroupingsDynamicCategoriesGroupExpressions = New RDL.GroupExpressionsType
        Try
            CreateChartCategoryGroupingsDynamicCategoriesGroupExpressions.GroupExpression = New String() {groupInternalExpressionName}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Category axis wrapping one axis element from CreateChartCategoryAxisAxis.
    ''' </summary>
    Friend Function CreateChartCategoryAxis() As RDL.CategoryAxisType
        CreateChartCategoryAxis = New RDL.CategoryAxisType
        Try
            CreateChartCategoryAxis.Items = New Object() {CreateChartCategoryAxisAxis()}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Axis with an empty title, solid major and minor grid lines, outside major tick marks, Min
    ''' "0" and Visible True. Unlike most builders here it has no Try, so an exception from a child
    ''' builder propagates to CreateChartCategoryAxis, which logs it.
    ''' </summary>
    Friend Function CreateChartCategoryAxisAxis() As RDL.AxisType
        CreateChartCategoryAxisAxis = New RDL.AxisType
        Dim visible As Boolean = True
        ' Min is given as the string "0"; the six items pair by position with the element names on
        ' the next statement.
        CreateChartCategoryAxisAxis.Items = New Object() {CreateChartCategoryAxisTitle(), CreateChartCategoryAxisMajorGridLines(), CreateChartCategoryAxisMinorGridLines(), CreateChartCategoryAxisMajorTickMarks(), "0", visible}
        CreateChartCategoryAxisAxis.ItemsElementName = New RDL.ItemsChoiceType25() {RDL.ItemsChoiceType25.Title, RDL.ItemsChoiceType25.MajorGridLines, RDL.ItemsChoiceType25.MinorGridLines, RDL.ItemsChoiceType25.MajorTickMarks, RDL.ItemsChoiceType25.Min, RDL.ItemsChoiceType25.Visible}
    End Function
    ''' <summary>
    ''' Title whose only item is an empty string, so the axis has no caption text.
    ''' </summary>
    Friend Function CreateChartCategoryAxisTitle() As RDL.TitleType
        CreateChartCategoryAxisTitle = New RDL.TitleType
        Try
            CreateChartCategoryAxisTitle.Items = New Object() {""}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Always returns Outside; the value assigned on the first line is replaced by the Return.
    ''' </summary>
    Friend Function CreateChartCategoryAxisMajorTickMarks() As RDL.AxisTypeMajorTickMarks
        CreateChartCategoryAxisMajorTickMarks = New RDL.AxisTypeMajorTickMarks
        Return RDL.AxisTypeMajorTickMarks.Outside
    End Function
    ''' <summary>
    ''' Minor grid lines with a solid border style; the same three-level chain of grid lines, style
    ''' and border style repeats for the major lines and for the value axis.
    ''' </summary>
    Friend Function CreateChartCategoryAxisMinorGridLines() As RDL.MinorGridLinesType
        CreateChartCategoryAxisMinorGridLines = New RDL.MinorGridLinesType
        Try
            CreateChartCategoryAxisMinorGridLines.Items = New Object() {CreateChartCategoryAxisMinorGridLinesStyle()}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    Friend Function CreateChartCategoryAxisMinorGridLinesStyle() As RDL.StyleType
        CreateChartCategoryAxisMinorGridLinesStyle = New RDL.StyleType
        Try
            ' Single entry paired with BorderStyle.
            CreateChartCategoryAxisMinorGridLinesStyle.Items = New Object() {CreateChartCategoryAxisMinorGridLinesBorderStyle()}
            CreateChartCategoryAxisMinorGridLinesStyle.ItemsElementName = New RDL.ItemsChoiceType5() {RDL.ItemsChoiceType5.BorderStyle}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    Friend Function CreateChartCategoryAxisMinorGridLinesBorderStyle() As RDL.BorderColorStyleWidthType
        CreateChartCategoryAxisMinorGridLinesBorderStyle = New RDL.BorderColorStyleWidthType
        Try
            CreateChartCategoryAxisMinorGridLinesBorderStyle.Items = New Object() {"Solid"}
            CreateChartCategoryAxisMinorGridLinesBorderStyle.ItemsElementName = New RDL.ItemsChoiceType3() {RDL.ItemsChoiceType3.Default}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same Solid border through the Default entry as the minor grid lines.
    ''' </summary>
    Friend Function CreateChartCategoryAxisMajorGridLinesBorderStyle() As RDL.BorderColorStyleWidthType
        CreateChartCategoryAxisMajorGridLinesBorderStyle = New RDL.BorderColorStyleWidthType
        Try
            CreateChartCategoryAxisMajorGridLinesBorderStyle.Items = New Object() {"Solid"}
            CreateChartCategoryAxisMajorGridLinesBorderStyle.ItemsElementName = New RDL.ItemsChoiceType3() {RDL.ItemsChoiceType3.Default}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Style holding only the major grid line border, tagged BorderStyle.
    ''' </summary>
    Friend Function CreateChartCategoryAxisMajorGridLinesStyle() As RDL.StyleType
        CreateChartCategoryAxisMajorGridLinesStyle = New RDL.StyleType
        Try
            CreateChartCategoryAxisMajorGridLinesStyle.Items = New Object() {CreateChartCategoryAxisMajorGridLinesBorderStyle()}
            CreateChartCategoryAxisMajorGridLinesStyle.ItemsElementName = New RDL.ItemsChoiceType5() {RDL.ItemsChoiceType5.BorderStyle}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Major grid lines carrying the solid style.
    ''' </summary>
    Friend Function CreateChartCategoryAxisMajorGridLines() As RDL.MajorGridLinesType
        CreateChartCategoryAxisMajorGridLines = New RDL.MajorGridLinesType
        Try
            CreateChartCategoryAxisMajorGridLines.Items = New Object() {CreateChartCategoryAxisMajorGridLinesStyle()}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Value axis wrapping one axis element from CreateChartValueAxisAxis.
    ''' </summary>
    Friend Function CreateChartValueAxis() As RDL.ValueAxisType
        CreateChartValueAxis = New RDL.ValueAxisType
        Try
            CreateChartValueAxis.Items = New Object() {CreateChartValueAxisAxis()}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Like the category axis but with eight items, adding Margin and Scalar, both True. There is
    ''' no Try here either, so exceptions reach the handler in CreateChartValueAxis.
    ''' </summary>
    Friend Function CreateChartValueAxisAxis() As RDL.AxisType
        CreateChartValueAxisAxis = New RDL.AxisType
        Dim visible As Boolean = True
        Dim margin As Boolean = True
        Dim majorInterval As Boolean = True

        ' The local named majorInterval is the eighth item and is written as the Scalar element;
        ' this order must stay in step with the element names on the next statement.
        CreateChartValueAxisAxis.Items = New Object() {CreateChartValueAxisTitle(), CreateChartValueAxisMajorGridLines(), CreateChartValueAxisMinorGridLines(), CreateChartValueAxisMajorTickMarks(), "0", margin, visible, majorInterval}
        CreateChartValueAxisAxis.ItemsElementName = New RDL.ItemsChoiceType25() {RDL.ItemsChoiceType25.Title, RDL.ItemsChoiceType25.MajorGridLines, RDL.ItemsChoiceType25.MinorGridLines, RDL.ItemsChoiceType25.MajorTickMarks, RDL.ItemsChoiceType25.Min, RDL.ItemsChoiceType25.Margin, RDL.ItemsChoiceType25.Visible, RDL.ItemsChoiceType25.Scalar}
    End Function
    ''' <summary>
    ''' Title whose only item is an empty string.
    ''' </summary>
    Friend Function CreateChartValueAxisTitle() As RDL.TitleType
        CreateChartValueAxisTitle = New RDL.TitleType
        Try
            CreateChartValueAxisTitle.Items = New Object() {""}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Always Outside, as for the category axis.
    ''' </summary>
    Friend Function CreateChartValueAxisMajorTickMarks() As RDL.AxisTypeMajorTickMarks
        CreateChartValueAxisMajorTickMarks = New RDL.AxisTypeMajorTickMarks
        Return RDL.AxisTypeMajorTickMarks.Outside
    End Function
    ''' <summary>
    ''' Minor grid lines with a solid border style.
    ''' </summary>
    Friend Function CreateChartValueAxisMinorGridLines() As RDL.MinorGridLinesType
        CreateChartValueAxisMinorGridLines = New RDL.MinorGridLinesType
        Try
            CreateChartValueAxisMinorGridLines.Items = New Object() {CreateChartValueAxisMinorGridLinesStyle()}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    Friend Function CreateChartValueAxisMinorGridLinesStyle() As RDL.StyleType
        CreateChartValueAxisMinorGridLinesStyle = New RDL.StyleType
        Try
            CreateChartValueAxisMinorGridLinesStyle.Items = New Object() {CreateChartValueAxisMinorGridLinesBorderStyle()}
            CreateChartValueAxisMinorGridLinesStyle.ItemsElementName = New RDL.ItemsChoiceType5() {RDL.ItemsChoiceType5.BorderStyle}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Solid border through the Default entry.
    ''' </summary>
    Friend Function CreateChartValueAxisMinorGridLinesBorderStyle() As RDL.BorderColorStyleWidthType
        CreateChartValueAxisMinorGridLinesBorderStyle = New RDL.BorderColorStyleWidthType
        Try
            CreateChartValueAxisMinorGridLinesBorderStyle.Items = New Object() {"Solid"}
            CreateChartValueAxisMinorGridLinesBorderStyle.ItemsElementName = New RDL.ItemsChoiceType3() {RDL.ItemsChoiceType3.Default}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Solid border through the Default entry.
    ''' </summary>
    Friend Function CreateChartValueAxisMajorGridLinesBorderStyle() As RDL.BorderColorStyleWidthType
        CreateChartValueAxisMajorGridLinesBorderStyle = New RDL.BorderColorStyleWidthType
        Try
            CreateChartValueAxisMajorGridLinesBorderStyle.Items = New Object() {"Solid"}
            CreateChartValueAxisMajorGridLinesBorderStyle.ItemsElementName = New RDL.ItemsChoiceType3() {RDL.ItemsChoiceType3.Default}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Style holding only the major grid line border.
    ''' </summary>
    Friend Function CreateChartValueAxisMajorGridLinesStyle() As RDL.StyleType
        CreateChartValueAxisMajorGridLinesStyle = New RDL.StyleType
        Try
            CreateChartValueAxisMajorGridLinesStyle.Items = New Object() {CreateChartValueAxisMajorGridLinesBorderStyle()}
            CreateChartValueAxisMajorGridLinesStyle.ItemsElementName = New RDL.ItemsChoiceType5() {RDL.ItemsChoiceType5.BorderStyle}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Major grid lines carrying the solid style.
    ''' </summary>
    Friend Function CreateChartValueAxisMajorGridLines() As RDL.MajorGridLinesType
        CreateChartValueAxisMajorGridLines = New RDL.MajorGridLinesType
        Try
            CreateChartValueAxisMajorGridLines.Items = New Object() {CreateChartValueAxisMajorGridLinesStyle()}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' One chart series per data value entry, in list order, with the entry's index passed along so
    ''' CreateChartDataSeriesDataPointLabel reads the data label entry at the same position. An
    ''' empty list gives an empty ChartSeries array.
    ''' </summary>
    Friend Function CreateChartData() As RDL.ChartDataType
        CreateChartData = New RDL.ChartDataType
        Dim count As Integer
        Try

            ReDim CreateChartData.ChartSeries(_reportGenerator.lstChartDataValueProperties.Count - 1)

            For count = 0 To _reportGenerator.lstChartDataValueProperties.Count - 1

                ' count is both the series position and the index into the data label list, so
                ' whenever that list is non-empty it needs an entry at every data value index.
                CreateChartData.ChartSeries(count) = CreateChartDataSeries(count, _reportGenerator.lstChartDataValueProperties(count).DataValueInternalExpressionName)
            Next

        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Each series holds exactly one DataPoints element.
    ''' </summary>
    Friend Function CreateChartDataSeries(ByVal propertyIndex As Integer, ByVal internalExpressionName As String) As RDL.ChartSeriesType
        CreateChartDataSeries = New RDL.ChartSeriesType
        Try
            CreateChartDataSeries.Items = New RDL.DataPointsType() {CreateChartDataSeriesDataPoints(propertyIndex, internalExpressionName)}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Exactly one data point per series, built from the value expression and the index.
    ''' </summary>
    Friend Function CreateChartDataSeriesDataPoints(ByVal propertyIndex As Integer, ByVal internalExpressionName As String) As RDL.DataPointsType
        CreateChartDataSeriesDataPoints = New RDL.DataPointsType
        Try
            CreateChartDataSeriesDataPoints.DataPoint = New RDL.DataPointType() {CreateChartDataSeriesDataPoint(propertyIndex, internalExpressionName)}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Data point items in order: values, label, marker; no element-name array is set.
    ''' </summary>
    Friend Function CreateChartDataSeriesDataPoint(ByVal propertyIndex As Integer, ByVal internalExpressionName As String) As RDL.DataPointType
        CreateChartDataSeriesDataPoint = New RDL.DataPointType
        Try
            CreateChartDataSeriesDataPoint.Items = New Object() {CreateChartDataSeriesDataPointsDataValues(internalExpressionName), CreateChartDataSeriesDataPointLabel(propertyIndex), CreateChartDataSeriesDataPointMarker()}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' One data value per data point.
    ''' </summary>
    Friend Function CreateChartDataSeriesDataPointsDataValues(ByVal internalExpressionName As String) As RDL.DataValuesType
        CreateChartDataSeriesDataPointsDataValues = New RDL.DataValuesType
        Try
            CreateChartDataSeriesDataPointsDataValues.DataValue = New RDL.DataValueType() {CreateChartDataSeriesDataPointsDataValuesValue(internalExpressionName)}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Value element holding the expression string, paired with the Value element name.
    ''' </summary>
    Friend Function CreateChartDataSeriesDataPointsDataValuesValue(ByVal InternalExpressionName As String) As RDL.DataValueType
        CreateChartDataSeriesDataPointsDataValuesValue = New RDL.DataValueType
        Try
            CreateChartDataSeriesDataPointsDataValuesValue.Items = New String() {InternalExpressionName}
            CreateChartDataSeriesDataPointsDataValuesValue.ItemsElementName = New RDL.ItemsChoiceType22() {RDL.ItemsChoiceType22.Value}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Builds the data label for the series at propertyIndex. When the generator has any data label
    ''' entries, the entry at propertyIndex supplies visibility, value expression, rotation,
    ''' position, format and the auto-position flag; otherwise a single Nothing item tagged Item is
    ''' written. An index past the end of a non-empty list throws, which is shown and logged, and
    ''' the label comes back without Items.
    ''' </summary>
    Friend Function CreateChartDataSeriesDataPointLabel(ByVal propertyIndex As Integer) As RDL.DataLabelType


        ' Left at the enum default when the position name matches none of the branches below.
        Dim chartDataLabelPosition As RDL.DataLabelTypePosition
        Dim dataLabel As New RDL.DataLabelType
        Dim chartDataLabelPositionName As String = ""
        Dim chartDataLabelRotationName As String = ""
        Dim chartDataLabelValueInternalExpressionName As String = ""
        Dim chartDataLabelFormatCode As String = ""

        ' Decides whether a Position item is written at all.
        Dim isDataLabelAutoPositionable As Boolean
        Dim isDataLabelVisible As Boolean = False

        Try

            ' Any non-empty list selects the detailed branch, and entries are matched to series
            ' purely by index.
            If _reportGenerator.lstChartDataLabelProperties.Count > 0 Then

                'Is Data Label Visible           
                isDataLabelVisible = _reportGenerator.lstChartDataLabelProperties(propertyIndex).IsDataLabelVisible

                'Data Label Information
                chartDataLabelValueInternalExpressionName = _reportGenerator.lstChartDataLabelProperties(propertyIndex).DataLabelValueInternalExpressionName
                ' Rotation is stored as text through ToString for the Rotation item.
                chartDataLabelRotationName = _reportGenerator.lstChartDataLabelProperties(propertyIndex).DataLabelRotation.ToString
                ' The position is a name converted below; the format code is written only when it
                ' is non-empty.
                chartDataLabelPositionName = _reportGenerator.lstChartDataLabelProperties(propertyIndex).DataLabelPosition
                chartDataLabelFormatCode = _reportGenerator.lstChartDataLabelProperties(propertyIndex).DataLabelFormatCode
                isDataLabelAutoPositionable = _reportGenerator.lstChartDataLabelProperties(propertyIndex).IsDataLabelAutoPositionable

                'Data Label Position          
                'Convert the user specified position name in a form that RDL specification can understand.
                If String.Compare(chartDataLabelPositionName, "TopLeft", True) = 0 Then
                    ' Unrecognised names, including the empty string, leave chartDataLabelPosition
                    ' at its default, and that value is used only when auto-positioning is off.
                    chartDataLabelPosition = RDL.DataLabelTypePosition.TopLeft
                ElseIf String.Compare(chartDataLabelPositionName, "Top", True) = 0 Then
                    chartDataLabelPosition = RDL.DataLabelTypePosition.Top
                ElseIf String.Compare(chartDataLabelPositionName, "TopRight", True) = 0 Then
                    chartDataLabelPosition = RDL.DataLabelTypePosition.TopRight
                ElseIf String.Compare(chartDataLabelPositionName, "BottomLeft", True) = 0 Then
                    chartDataLabelPosition = RDL.DataLabelTypePosition.BottomLeft
                ElseIf String.Compare(chartDataLabelPositionName, "Bottom", True) = 0 Then
                    chartDataLabelPosition = RDL.DataLabelTypePosition.Bottom
                ElseIf String.Compare(chartDataLabelPositionName, "BottomRight", True) = 0 Then
                    chartDataLabelPosition = RDL.DataLabelTypePosition.BottomRight
                ElseIf String.Compare(chartDataLabelPositionName, "Left", True) = 0 Then
                    chartDataLabelPosition = RDL.DataLabelTypePosition.Left
                ElseIf String.Compare(chartDataLabelPositionName, "Center", True) = 0 Then
                    chartDataLabelPosition = RDL.DataLabelTypePosition.Center
                ElseIf String.Compare(chartDataLabelPositionName, "Right", True) = 0 Then
                    chartDataLabelPosition = RDL.DataLabelTypePosition.Right
                End If


                ' Five positional items: Visible, Value, Position, Rotation, Style. With
                ' auto-positioning on, the Position slot is Nothing, and an empty format code
                ' leaves the Style slot Nothing. IIf evaluates both branches, so
                ' CreateChartDataSeriesDataPointLabelFormatCode runs even for an empty code.
                dataLabel.Items = New Object() {isDataLabelVisible, chartDataLabelValueInternalExpressionName, IIf(Not isDataLabelAutoPositionable, chartDataLabelPosition, Nothing), chartDataLabelRotationName, IIf(Not chartDataLabelFormatCode = "", CreateChartDataSeriesDataPointLabelFormatCode(chartDataLabelFormatCode), Nothing)}
                ' Must use the same two conditions as the Items array above so each slot stays
                ' paired with its element name.
                dataLabel.ItemsElementName = New RDL.ItemsChoiceType23() {RDL.ItemsChoiceType23.Visible, RDL.ItemsChoiceType23.Value, IIf(Not isDataLabelAutoPositionable, RDL.ItemsChoiceType23.Position, Nothing), RDL.ItemsChoiceType23.Rotation, IIf(Not chartDataLabelFormatCode = "", RDL.ItemsChoiceType23.Style, Nothing)}

            Else
                ' Written when no data label entries exist: a single empty item tagged Item.
                dataLabel.Items = New Object() {Nothing}
                dataLabel.ItemsElementName = New RDL.ItemsChoiceType23() {RDL.ItemsChoiceType23.Item}
            End If
        Catch ex As Exception
            ' Unlike most builders here, failures are shown to the user as well as logged.
            System.Windows.Forms.MessageBox.Show(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try

        ' Returned after the Try in every case, including after an exception.
        Return dataLabel

    End Function

    ''' <summary>
    ''' Style whose only entry is the format code, tagged Format.
    ''' </summary>
    Friend Function CreateChartDataSeriesDataPointLabelFormatCode(ByVal chartDataLabelFormatCode As String) As RDL.StyleType
        CreateChartDataSeriesDataPointLabelFormatCode = New RDL.StyleType
        Try
            CreateChartDataSeriesDataPointLabelFormatCode.Items = New Object() {chartDataLabelFormatCode}
            CreateChartDataSeriesDataPointLabelFormatCode.ItemsElementName = New RDL.ItemsChoiceType5() {RDL.ItemsChoiceType5.Format}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Marker with a single fixed "6pt" string item; no user setting changes it.
    ''' </summary>
    Friend Function CreateChartDataSeriesDataPointMarker() As RDL.MarkerType
        CreateChartDataSeriesDataPointMarker = New RDL.MarkerType
        Try
            CreateChartDataSeriesDataPointMarker.Items = New String() {"6pt"}
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Function


#Region "New Sub"

    ''' <summary>
    ''' Stores the generator whose lists and settings every builder reads; nothing is built until
    ''' CreateBodyReportItemsChart is called.
    ''' </summary>
    Public Sub New(ByVal reportGenerator As RdlGenerator)
        Try
            _reportGenerator = reportGenerator
        Catch ex As Exception
            _reportGenerator.ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number.ToString, ex.Message)
        End Try
    End Sub

#End Region


End Class
