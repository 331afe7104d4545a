' Builds a Report Definition Language report as an object graph from the settings held in this
' class's fields and properties, then serializes it to XML. WriteXml is the entry point. It calls
' CreateReport, which asks separate Create methods for the data sources, body, page header, data
' sets and page footer; each of these nests smaller element builders in turn. The body holds one
' of three things: a table preceded by label/value header rows, a chart, or a red message textbox
' when the chart settings fail validation. Table, chart, page header and page footer contents come
' from helper generators that are constructed with this instance. Each builder catches its own
' exceptions, logs them through the Main object, and returns whatever it had filled so far, so a
' failure in one part leaves that element partly empty and does not stop serialization.
Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Holds every layout and content setting as a public field or property, and the Create methods
''' read them when WriteXml runs. Values changed after construction therefore apply to the next
''' report. The TextboxTopH values are the exception: they are computed once, when the field
''' initializers run.
''' </summary>
Friend Class RdlGenerator

	''' <summary>
	''' Set by the constructor. Every catch block in this class calls its WriteToLog. The table,
	''' chart and page generators receive this RdlGenerator instance, not this object.
	''' </summary>
	Public ReportManager As Main = Nothing

	''' <summary>
	''' Written into the report's Width element. Like every size in this class it is a number of
	''' inches, and CreateReport appends "in" to it, so 0.2 becomes "0.2in".
	''' </summary>
	Public ReportWidth As Double = 0.2
	''' <summary>
	''' Body height for the table and message layouts. The chart layout uses a fixed 4.375 inches
	''' instead.
	''' </summary>
	Public ReportBodyHeight As Double = 1.28
	''' <summary>
	''' InteractiveWidth and InteractiveHeight are written into the report root next to the page
	''' size. The defaults, 8.5 by 11, match the portrait page.
	''' </summary>
	Public ReportInteractiveWidth As Double = 8.5
	Public ReportInteractiveHeight As Double = 11
	''' <summary>
	''' Written first in the table body as ColumnSpacing. The chart and message bodies leave it out.
	''' </summary>
	Public ReportBodyColumnSpacing As Double = 0.5
	''' <summary>
	''' IsLandscapeMode's getter and setter both overwrite PageWidth and PageHeight with 8.5 and 11
	''' in either order. A value assigned directly here lasts only until that property is next read
	''' or set.
	''' </summary>
	Public PageWidth As Double = 8.5
	Public PageHeight As Double = 11

	''' <summary>
	''' Name of the single data source. CreateReportDataSetQuery repeats it as the query's
	''' DataSourceName, which is what ties the data set to this source, so both uses must keep the
	''' same constant.
	''' </summary>
	Public Const REPORT_DATASOURCE_NAME As String = "DataSource1"
	Public Const REPORT_DATASOURCE_CONNECTION_STRING As String = ""
	''' <summary>
	''' Written as the DataProvider element right after the connect string in ConnectionProperties.
	''' </summary>
	Public Const REPORT_DATASOURCE_DATAPROVIDER As String = "SQL"
	Public Const COMMAND_TEXT As String = ""
	''' <summary>
	''' Prefix for data set field names. CreateReportDataSetField appends the field's list index,
	''' which gives Field0, Field1 and so on.
	''' </summary>
	Public Const FIELD_NAME As String = "Field"

	''' <summary>
	''' Passed as the first argument of every WriteToLog call in this class, so log entries can be
	''' traced back here.
	''' </summary>
	Private _myName As String = "Pelvera RVM - RdlGenerator"

	'Used in CreateReportPageHeader and CreateReportPageFooter
	Public PageHeaderHeight As Double = 0.35
	''' <summary>
	''' Footer height, 0.75 inches by default. CreateReportPageFooter writes it the same way the
	''' header writes PageHeaderHeight.
	''' </summary>
	Public PageFooterHeight As Double = 0.75
	''' <summary>
	''' The page header and the page footer both read these two flags for PrintOnLastPage and
	''' PrintOnFirstPage, so changing one setting changes both sections.
	''' </summary>
	Public IsPageHeaderPrintOnLastPage As Boolean = True
	Public IsPageHeaderPrintOnFirstPage As Boolean = True

	'Used in CreateReportBodyReportItemsTable()
	Public TextboxName As String = "Header"
	''' <summary>
	''' Written as CanGrow on every header label textbox and header value textbox in the table body.
	''' </summary>
	Public IsTextboxCanGrow As Boolean = True
	''' <summary>
	''' Width of the label column. The value column begins where this one ends: label left 0 plus
	''' width 2 equals value left 2.
	''' </summary>
	Public TextboxHeaderNameWidth As Double = 2
	Public TextboxHeaderValueWidth As Double = 3.5
	''' <summary>
	''' Equal to TextboxTopDifference by default, so each header row's bottom edge meets the next
	''' row's top. For example, row 1 spans 0.01 to 0.26 and row 2 starts at 0.26.
	''' </summary>
	Public TextboxHeight As Double = 0.25
	''' <summary>
	''' With the defaults, labels span 0 to 2 inches and values span 2 to 5.5 inches, since value
	''' left is 2 and value width is 3.5.
	''' </summary>
	Public TextboxHeaderNameLeft As Double = 0.0
	Public TextboxHeaderValueLeft As Double = 2
	''' <summary>
	''' Vertical step between header rows. It also sets the gap that
	''' CreateReportBodyReportItemsTable adds to the last row's top when it computes
	''' dblCurrentTextboxTop.
	''' </summary>
	Public TextboxTopDifference As Double = 0.25
	''' <summary>
	''' Top used only in the no-header case, where dblCurrentTextboxTop becomes 0 + 0.25 = 0.25.
	''' </summary>
	Public TextboxTop As Double = 0
	Public TextboxTopH1 As Double = 0.01
	''' <summary>
	''' Field initializers run in declaration order, so each TextboxTopH value is the previous one
	''' plus TextboxTopDifference as it stood at construction. That gives 0.01, 0.26, 0.51, 0.76,
	''' 1.01, 1.26, 1.51, 1.76, 2.01 and 2.26 inches. Assigning TextboxTopH1 or TextboxTopDifference
	''' afterwards does not move the later rows.
	''' </summary>
	Public TextboxTopH2 As Double = TextboxTopH1 + TextboxTopDifference
	Public TextboxTopH3 As Double = TextboxTopH2 + TextboxTopDifference
	Public TextboxTopH4 As Double = TextboxTopH3 + TextboxTopDifference
	Public TextboxTopH5 As Double = TextboxTopH4 + TextboxTopDifference
	Public TextboxTopH6 As Double = TextboxTopH5 + TextboxTopDifference
	Public TextboxTopH7 As Double = TextboxTopH6 + TextboxTopDifference
	Public TextboxTopH8 As Double = TextboxTopH7 + TextboxTopDifference
	Public TextboxTopH9 As Double = TextboxTopH8 + TextboxTopDifference
	Public TextboxTopH10 As Double = TextboxTopH9 + TextboxTopDifference

	Private _applicationName As String = String.Empty
	Private _applicationShortName As String = String.Empty
	Private _componentName As String = String.Empty
	Private _currentDateTime As DateTime
	Private _applicationVersion As String = String.Empty
	Private _applicationDirectoryPath As String = String.Empty
	Private _errorLogFilePath As String = String.Empty
	Private _isEval As Boolean
	Private _evalMessage As String
	Private _isFirstRun As Boolean = False
	Private _isSingleInstanceMultipleReports As Boolean = False
	Private _isChartEnabled As Boolean
	Private _isShowGUI As Boolean
	Private _IsShowReportSettings As Boolean
	Private _isExportViaExportDialog As Boolean = False
	Private _maxEvalRecordCounts As Integer
	Private _totalRecordCount As Integer
	Private _totalRowsCountInDataTable As Integer
	Private _totalColumnsCountInDataTable As Integer
	''' <summary>
	''' Backing field of lstTableProperties. It starts as Nothing, so the property must be assigned
	''' before WriteXml. Otherwise CreateReportDataSetFields throws on Count, logs the error, and
	''' returns a Fields object whose Field array was never filled.
	''' </summary>
	Private _lstTableProperties As List(Of ReportSettings.TableProperties)
	Public lstTableInitialProperties As List(Of ReportSettings.TableProperties) = New List(Of ReportSettings.TableProperties)
	Public lstTableFinalProperties As List(Of ReportSettings.TableProperties) = New List(Of ReportSettings.TableProperties)
	Public lstAllColumnNames As List(Of String) = New List(Of String)
	Public lstSelectedColumnNames As List(Of String) = New List(Of String)
	Public lstColumnName As List(Of String) = New List(Of String)
	Public lstColumnWidth As List(Of Double) = New List(Of Double)
	Public lstMergeCells As List(Of Boolean) = New List(Of Boolean)
	Public lstHideRepeatedCells As List(Of Boolean) = New List(Of Boolean)
	Public lstSortOnThisColumn As List(Of Boolean) = New List(Of Boolean)
	Public lstSortByAscendingOrder As List(Of Boolean) = New List(Of Boolean)
	''' <summary>
	''' Label/value pairs shown above the table. Each entry's HeaderName is shown with a colon
	''' appended, and its HeaderValue is shown unchanged in the value column.
	''' </summary>
	Public lstReportHeaders As List(Of ReportSettings.ReportHeaders) = New List(Of ReportSettings.ReportHeaders)

	'Chart Properties
	Public ActiveChartName As String = ""
	Public IsChartThreeDEffectEnabled As Boolean = False
	Public Chart3DProjectionModeName As String = ""
	Public Chart3DRotationAngle As String = "30"
	Public Chart3DInclinationAngle As String = "30"
	Public Chart3DPerspectivePercentage As UInteger = 0
	Public Chart3DShadingName As String = ""
	Public Chart3DWallThicknessPercentage As UInteger = 0
	Public Chart3DDrawingStyleName As String = ""
	Public IsChart3DClustered As Boolean = False
	''' <summary>
	''' Written by CreateReportBody on every call that has charts enabled, from
	''' ValidateChartInputData. False makes the body a message textbox instead of the chart.
	''' </summary>
	Public DoesChartHaveAllData As Boolean = False
	''' <summary>
	''' Text of the message textbox. CreateReportBody fills it with the invalid-settings notice
	''' before that textbox is built, because CreateTextboxForDisplayingMessage reads it at build
	''' time.
	''' </summary>
	Public TextToDisplayToTheUser As String = ""

	''' <summary>
	''' Handed to ChartRdlGenerator by CreateReportBodyReportItemsChart just before the chart is
	''' built.
	''' </summary>
	Public lstChartGeneralProperties As List(Of ReportSettings.ChartGeneralProperties) = New List(Of ReportSettings.ChartGeneralProperties)
	Public lstChartDataParameters As List(Of ReportSettings.ChartDataParameters) = New List(Of ReportSettings.ChartDataParameters)
	Public lstChartCategoryDataParameters As List(Of ReportSettings.ChartDataParameters) = New List(Of ReportSettings.ChartDataParameters)
	''' <summary>
	''' Together with lstChartCategoryProperties below, this list decides chart validity.
	''' ValidateChartInputData reads only entry 0 of each.
	''' </summary>
	Public lstChartDataValueProperties As List(Of ReportSettings.ChartDataValueProperties) = New List(Of ReportSettings.ChartDataValueProperties)
	Public lstChartDataLabelProperties As List(Of ReportSettings.ChartDataLabelProperties) = New List(Of ReportSettings.ChartDataLabelProperties)
	Public lstChartCategoryProperties As List(Of ReportSettings.ChartCategoryProperties) = New List(Of ReportSettings.ChartCategoryProperties)
	Public lstUserSpecificChartDataValueProperties As List(Of ReportSettings.UserSpecificChartDataValueProperties) = New List(Of ReportSettings.UserSpecificChartDataValueProperties)
	Public lstUserSpecificChartCategoryProperties As List(Of ReportSettings.UserSpecificChartCategoryProperties) = New List(Of ReportSettings.UserSpecificChartCategoryProperties)
	Public lstChartLegendProperties As List(Of ReportSettings.ChartLegendProperties) = New List(Of ReportSettings.ChartLegendProperties)

	Private _isRepeatTableHeaderRowsOnEachPage As Boolean = True
	Private _isTableHeaderVisibleWhenScrolling As Boolean = True
	Private _ReportBorderLineColorAsColor As Color = Color.Gainsboro
	Public ReportBorderLineColorName As String = "LightGrey"
	Private _logPath As String = ""
	Private _reportName As String = ""
	Private _isDataCollected As Boolean = False

	''' <summary>
	''' Page margins in inches. CreateReport writes them into the four margin elements with "in"
	''' appended, so the default becomes "0.5in" on each side.
	''' </summary>
	Private _PageMarginLeft As Double = 0.5
	Private _PageMarginRight As Double = 0.5
	Private _PageMarginTop As Double = 0.5
	Private _PageMarginBottom As Double = 0.5
	Private _PaperSizeHeight As Double
	Private _PaperSizeWidth As Double
	Private _PaperName As String = ""
	''' <summary>
	''' Defaults to portrait, which matches the 8.5 by 11 initial values of PageWidth and
	''' PageHeight.
	''' </summary>
	Private _IsLandscapeMode As Boolean = False

	Public Property ApplicationName() As String
		Get
			Return _applicationName
		End Get
		Set(ByVal value As String)
			_applicationName = value
		End Set
	End Property

	Public Property ApplicationShortName() As String
		Get
			Return _applicationShortName
		End Get
		Set(ByVal value As String)
			_applicationShortName = value
		End Set
	End Property

	Public Property ComponentName() As String
		Get
			Return _componentName
		End Get
		Set(ByVal value As String)
			_componentName = value
		End Set
	End Property

	Public Property CurrentDateTime() As DateTime
		Get
			Return _currentDateTime
		End Get
		Set(ByVal value As DateTime)
			_currentDateTime = value
		End Set
	End Property

	Public Property ApplicationVersion() As String
		Get
			Return _applicationVersion
		End Get
		Set(ByVal value As String)
			_applicationVersion = value
		End Set
	End Property

	Public Property ApplicationDirectoryPath() As String
		Get
			Return _applicationDirectoryPath
		End Get
		Set(ByVal value As String)
			_applicationDirectoryPath = value
		End Set
	End Property

	Public Property ErrorLogFilePath() As String
		Get
			Return _errorLogFilePath
		End Get
		Set(ByVal value As String)
			_errorLogFilePath = value
		End Set
	End Property

	Public Property IsEval() As Boolean
		Get
			Return _isEval
		End Get
		Set(ByVal value As Boolean)
			_isEval = value
		End Set
	End Property

	Public Property EvalMessage() As String
		Get
			Return _evalMessage
		End Get
		Set(ByVal value As String)
			_evalMessage = value
		End Set
	End Property

	Public Property IsFirstRun() As Boolean
		Get
			Return _isFirstRun
		End Get
		Set(ByVal value As Boolean)
			_isFirstRun = value
		End Set
	End Property

	Public Property IsSingleInstanceMultipleReports() As Boolean
		Get
			Return _isSingleInstanceMultipleReports
		End Get
		Set(ByVal value As Boolean)
			_isSingleInstanceMultipleReports = value
		End Set
	End Property

	Public Property IsChartEnabled() As Boolean
		Get
			Return _isChartEnabled
		End Get
		Set(ByVal value As Boolean)
			_isChartEnabled = value
		End Set
	End Property

	Public Property IsShowGUI() As Boolean
		Get
			Return _isShowGUI
		End Get
		Set(ByVal value As Boolean)
			_isShowGUI = value
		End Set
	End Property

	Public Property IsShowReportSettings() As Boolean
		Get
			Return _IsShowReportSettings
		End Get
		Set(ByVal value As Boolean)
			_IsShowReportSettings = value
		End Set
	End Property

	Public Property IsExportViaExportDialog() As Boolean
		Get
			Return _isExportViaExportDialog
		End Get
		Set(ByVal value As Boolean)
			_isExportViaExportDialog = value
		End Set
	End Property

	Public Property MaxEvalRecordCounts() As Integer
		Get
			Return _maxEvalRecordCounts
		End Get
		Set(ByVal value As Integer)
			_maxEvalRecordCounts = value
		End Set
	End Property

	''' <summary>
	''' Fixed name written as the data set's Name by CreateReportDataSet. The property has no
	''' setter, so every report from this class uses the same data set name.
	''' </summary>
	Public ReadOnly Property DatasetName() As String
		Get
			Return "MyDataSet"
		End Get
	End Property

	Friend Property TotalRecordCount() As Integer
		Get
			Return _totalRecordCount
		End Get
		Set(ByVal value As Integer)
			_totalRecordCount = value
		End Set
	End Property

	Friend Property TotalRowsCountInDataTable() As Integer
		Get
			Return _totalRowsCountInDataTable
		End Get
		Set(ByVal value As Integer)
			_totalRowsCountInDataTable = value
		End Set
	End Property

	Friend Property TotalColumnsCountInDataTable() As Integer
		Get
			Return _totalColumnsCountInDataTable
		End Get
		Set(ByVal value As Integer)
			_totalColumnsCountInDataTable = value
		End Set
	End Property

	''' <summary>
	''' Column settings for the table. CreateReportDataSetFields makes one data set field per entry,
	''' in list order. CreateReportBodyReportItemsTable hands this same list object to
	''' TableRdlGenerator, so edits through either reference are seen by both.
	''' </summary>
	Public Property lstTableProperties() As List(Of ReportSettings.TableProperties)
		Get
			Return _lstTableProperties
		End Get
		Set(ByVal value As List(Of ReportSettings.TableProperties))
			_lstTableProperties = value
		End Set
	End Property

	Public Property IsRepeatTableHeaderRowsOnEachPage() As Boolean
		Get
			Return _isRepeatTableHeaderRowsOnEachPage
		End Get
		Set(ByVal value As Boolean)
			_isRepeatTableHeaderRowsOnEachPage = value
		End Set
	End Property

	Public Property IsTableHeaderVisibleWhenScrolling() As Boolean
		Get
			Return _isTableHeaderVisibleWhenScrolling
		End Get
		Set(ByVal value As Boolean)
			_isTableHeaderVisibleWhenScrolling = value
		End Set
	End Property

	Public Property ReportBorderLineColorAsColor() As Color
		Get
			Return _ReportBorderLineColorAsColor
		End Get
		Set(ByVal value As Color)
			_ReportBorderLineColorAsColor = value
		End Set
	End Property

	Public Property LogPath() As String
		Get
			Return _logPath
		End Get
		Set(ByVal value As String)
			_logPath = value
		End Set
	End Property

	Public Property ReportName() As String
		Get
			Return _reportName
		End Get
		Set(ByVal value As String)
			_reportName = value
		End Set
	End Property

	Public Property IsDataCollected() As Boolean
		Get
			Return _isDataCollected
		End Get
		Set(ByVal value As Boolean)
			_isDataCollected = value
		End Set
	End Property

	Public Property PageMarginLeft() As Double
		Get
			Return _PageMarginLeft
		End Get
		Set(ByVal value As Double)
			_PageMarginLeft = value
		End Set
	End Property

	Public Property PageMarginRight() As Double
		Get
			Return _PageMarginRight
		End Get
		Set(ByVal value As Double)
			_PageMarginRight = value
		End Set
	End Property

	Public Property PageMarginTop() As Double
		Get
			Return _PageMarginTop
		End Get
		Set(ByVal value As Double)
			_PageMarginTop = value
		End Set
	End Property

	Public Property PageMarginBottom() As Double
		Get
			Return _PageMarginBottom
		End Get
		Set(ByVal value As Double)
			_PageMarginBottom = value
		End Set
	End Property

	Public Property PaperSizeHeight() As Double
		Get
			Return _PaperSizeHeight
		End Get
		Set(ByVal value As Double)
			_PaperSizeHeight = value
		End Set
	End Property

	Public Property PaperSizeWidth() As Double
		Get
			Return _PaperSizeWidth
		End Get
		Set(ByVal value As Double)
			_PaperSizeWidth = value
		End Set
	End Property

	Public Property PaperName() As String
		Get
			Return _PaperName
		End Get
		Set(ByVal value As String)
			_PaperName = value
		End Set
	End Property

	''' <summary>
	''' Landscape gives an 11 by 8.5 inch page and portrait gives 8.5 by 11. Both the getter and the
	''' setter write PageWidth and PageHeight, so even reading this property discards any size
	''' assigned to those fields directly. CreateReport itself reads the fields, not this property.
	''' </summary>
	Public Property IsLandscapeMode() As Boolean
		Get
			If _IsLandscapeMode = False Then
				PageWidth = 8.5
				PageHeight = 11
			Else
				PageWidth = 11
				PageHeight = 8.5
			End If
			Return _IsLandscapeMode
		End Get
		Set(ByVal value As Boolean)
			_IsLandscapeMode = value
			If _IsLandscapeMode Then
				PageWidth = 11
				PageHeight = 8.5
			Else
				PageWidth = 8.5
				PageHeight = 11
			End If
		End Set
	End Property

	''' <summary>
	''' Checks whether the chart settings are usable. Only the first entry of the data value
	''' list and of the category list is inspected. An empty list, or a first entry with an empty
	''' internal expression, gives False. Any exception also gives
	''' False, after a message box and a log entry.
	''' </summary>
	Private Function ValidateChartInputData()
		Dim blnIsChartEnabled As Boolean

		Try
			blnIsChartEnabled = False
			' Entry 0 must exist and carry a non-empty DataValueInternalExpressionName for the
			' candidate result to become True.
			If Me.lstChartDataValueProperties.Count > 0 Then
				If Me.lstChartDataValueProperties(0).DataValueInternalExpressionName <> "" Then
					blnIsChartEnabled = True
				Else
					blnIsChartEnabled = False
				End If
			Else
				blnIsChartEnabled = False
			End If
			' The category check keeps True only when the data value check already produced True.
			' The result is therefore True just when both first entries carry non-empty internal
			' expression names; either check alone sets it back to False.
			If Me.lstChartCategoryProperties.Count > 0 Then
				If blnIsChartEnabled AndAlso Me.lstChartCategoryProperties(0).CategoryGroupInternalExpressionName <> "" Then
					blnIsChartEnabled = True
				Else
					blnIsChartEnabled = False
				End If
			Else
				blnIsChartEnabled = False
			End If
		Catch ex As Exception
			blnIsChartEnabled = False
			' The dialog title is this method's own name, obtained through reflection. The same
			' call supplies the method name for the log entry on the next line.
			MessageBox.Show(ex.Message, System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return blnIsChartEnabled
	End Function

	''' <summary>
	''' Assembles the root Report element. The Create calls inside the array literal run in array
	''' order before the assignment. CreateReportDataSources therefore runs first, then
	''' CreateReportBody with its chart validation, then the page header, data sets and page footer.
	''' Their exceptions are normally caught and logged inside each builder, so this catch rarely
	''' fires.
	''' </summary>
	Private Function CreateReport() As Rdl.Report
		Dim objReport As New Rdl.Report

		Try
			'Start of: <Report></Report>
			With objReport
				' Sizes are numbers joined with "in"; for example, PageMarginBottom 0.5 becomes
				' "0.5in". PageWidth and PageHeight are whatever the fields hold at this moment,
				' which IsLandscapeMode may have set.
				.Items = New Object() {CreateReportDataSources(), _
									   PageMarginBottom & "in", _
									   PageMarginRight & "in", _
									   PageWidth & "in", _
									   ReportInteractiveWidth & "in", _
									   CreateReportBody(), _
									   CreateReportPageHeader(), _
									   PageMarginLeft & "in", _
									   CreateReportDataSets(), _
									   ReportWidth & "in", _
									   ReportInteractiveHeight & "in", _
									   CreateReportPageFooter(), _
									   PageMarginTop & "in", _
									   PageHeight & "in"}
				' Entry i of this array names the XML element that Items(i) is written as, so both
				' arrays must keep the same length and order. Inserting a value in one array
				' without the matching enum in the other shifts every following value under a
				' wrong element name.
				.ItemsElementName = New Rdl.ItemsChoiceType37() { _
									   Rdl.ItemsChoiceType37.DataSources, _
									   Rdl.ItemsChoiceType37.BottomMargin, _
									   Rdl.ItemsChoiceType37.RightMargin, _
									   Rdl.ItemsChoiceType37.PageWidth, _
									   Rdl.ItemsChoiceType37.InteractiveWidth, _
									   Rdl.ItemsChoiceType37.Body, _
									   Rdl.ItemsChoiceType37.PageHeader, _
									   Rdl.ItemsChoiceType37.LeftMargin, _
									   Rdl.ItemsChoiceType37.DataSets, _
									   Rdl.ItemsChoiceType37.Width, _
									   Rdl.ItemsChoiceType37.InteractiveHeight, _
									   Rdl.ItemsChoiceType37.PageFooter, _
									   Rdl.ItemsChoiceType37.TopMargin, _
									   Rdl.ItemsChoiceType37.PageHeight}
			End With
			'End of: <Report></Report>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objReport
	End Function

	''' <summary>
	''' Wraps the one data source in the DataSources collection, the first element of the report.
	''' </summary>
	Private Function CreateReportDataSources() As Rdl.DataSourcesType
		Dim objDataSources As New Rdl.DataSourcesType

		Try
			'Start of: <DataSources></DataSources>
			With objDataSources
				.DataSource = New Rdl.DataSourceType() {CreateReportDataSource()}
			End With
			'End of: <DataSources></DataSources>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objDataSources
	End Function

	''' <summary>
	''' The single data source gets the REPORT_DATASOURCE_NAME constant as its name and a
	''' ConnectionProperties child. The query in CreateReportDataSetQuery refers back to it by that
	''' name.
	''' </summary>
	Private Function CreateReportDataSource() As Rdl.DataSourceType
		Dim objDataSource As New Rdl.DataSourceType

		Try
			'Start of: <DataSource></DataSource>
			objDataSource.Name = REPORT_DATASOURCE_NAME
			With objDataSource
				.Items = New Object() {CreateReportDataSourceConnectionProperties()}
			End With
			'End of: <DataSource></DataSource>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objDataSource
	End Function

	''' <summary>
	''' Builds ConnectionProperties from two constants. They are paired by position with
	''' ConnectString and DataProvider in the choice array, so the connect string must stay first.
	''' </summary>
	Private Function CreateReportDataSourceConnectionProperties() As Rdl.ConnectionPropertiesType
		Dim objConnectionProperties As New Rdl.ConnectionPropertiesType

		Try
			'Start of: <ConnectionProperties></ConnectionProperties>
			With objConnectionProperties
				.Items = New Object() {REPORT_DATASOURCE_CONNECTION_STRING, REPORT_DATASOURCE_DATAPROVIDER}
				.ItemsElementName = New Rdl.ItemsChoiceType() {Rdl.ItemsChoiceType.ConnectString, Rdl.ItemsChoiceType.DataProvider}
			End With
			'End of: <ConnectionProperties></ConnectionProperties>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objConnectionProperties
	End Function

	''' <summary>
	''' Picks one of three body layouts. It starts from "table". An enabled chart switches it to
	''' "chart", and a chart whose settings fail ValidateChartInputData switches it again to
	''' "textbox". The chosen branch decides which elements the Body carries and in what order, and
	''' any exception is logged, returning the Body as filled so far.
	''' </summary>
	Private Function CreateReportBody() As Rdl.BodyType
		Dim objBody As New Rdl.BodyType
		Dim strReportItems As String = "table"
		Dim dblHeight As Double

		Try
			If IsChartEnabled Then
				strReportItems = "chart"
				' The validation is recomputed on every call and its result stored in
				' DoesChartHaveAllData. A report built earlier with valid settings does not keep
				' the chart if the lists have since been emptied.
				Me.DoesChartHaveAllData = ValidateChartInputData()
				If Me.DoesChartHaveAllData = False Then
					strReportItems = "textbox"
					' Setting the message here, before the Select runs, is what lets
					' CreateTextboxForDisplayingMessage pick it up when the textbox branch builds
					' its items.
					Me.TextToDisplayToTheUser = "Unable to show the chart, invalid chart settings!"
				End If
			End If
			Select Case strReportItems
				Case "table"
					'Start of: <Body></Body>
					With objBody
						' The table body carries ColumnSpacing, ReportItems, Height and an empty
						' Style in that order, matched one for one by the choice array below.
						.Items = New Object() {ReportBodyColumnSpacing & "in", _
											   CreateReportBodyReportItemsTable(), _
											   ReportBodyHeight & "in", _
											   CreateReportBodyStyle()}
						.ItemsElementName = New Rdl.ItemsChoiceType30() {Rdl.ItemsChoiceType30.ColumnSpacing, _
																		 Rdl.ItemsChoiceType30.ReportItems, _
																		 Rdl.ItemsChoiceType30.Height, _
																		 Rdl.ItemsChoiceType30.Style}
					End With
					'End of: <Body></Body>
				Case "chart"
					' The chart body is fixed at 4.375 inches and carries only ReportItems and
					' Height, with no ColumnSpacing or Style. Changing ReportBodyHeight does not
					' affect charts.
					dblHeight = 4.375
					'Start of: <Body></Body>
					With objBody
						.Items = New Object() {CreateReportBodyReportItemsChart(), _
											   dblHeight & "in"}
						.ItemsElementName = New Rdl.ItemsChoiceType30() {Rdl.ItemsChoiceType30.ReportItems, _
																		 Rdl.ItemsChoiceType30.Height}
					End With
					'End of: <Body></Body>
				Case "textbox"
					'Start of: <Body></Body>
					With objBody
						' The message body reuses ReportBodyHeight and the empty style but has no
						' ColumnSpacing, so its choice array lists three names.
						.Items = New Object() {CreateReportBodyReportItemsTextbox(), _
											   ReportBodyHeight & "in", _
											   CreateReportBodyStyle()}
						.ItemsElementName = New Rdl.ItemsChoiceType30() {Rdl.ItemsChoiceType30.ReportItems, _
																		 Rdl.ItemsChoiceType30.Height, _
																		 Rdl.ItemsChoiceType30.Style}
					End With
					'End of: <Body></Body>
			End Select
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objBody
	End Function

	''' <summary>
	''' Returns a Style whose Items and ItemsElementName arrays are both empty, so no style
	''' properties are written. If properties are added, both arrays must grow together.
	''' </summary>
	Friend Function CreateReportBodyStyle() As Rdl.StyleType
		Dim objStyle As New Rdl.StyleType

		Try
			objStyle.Items = New Object() {}
			objStyle.ItemsElementName = New Rdl.ItemsChoiceType5() {}
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objStyle
	End Function

	''' <summary>
	''' Builds the table body's report items. A label textbox and a value textbox come first for
	''' each shown header row, and the table from TableRdlGenerator is always the last item. It also
	''' sets dblCurrentTextboxTop to the top of the last shown header row plus TextboxTopDifference.
	''' </summary>
	Private Function CreateReportBodyReportItemsTable() As Rdl.ReportItemsType
		Dim objReportItems As New Rdl.ReportItemsType
		' The generator receives this instance. Below, it also receives this instance's column
		' settings list before its table is built.
		Dim objTableRdlGenerator As TableRdlGenerator = New TableRdlGenerator(Me)
		Dim iReportHeaderCounter As Integer
		Dim intTotalReportHeadersCount As Integer

		Try
			'Start of: <ReportItems></ReportItems>
			objTableRdlGenerator.lstTableProperties = lstTableProperties
			' Reset before the header rows are laid out. Each Case then assigns it only after its
			' Items array, including the table, has been built in that pass.
			dblCurrentTextboxTop = 0
			intTotalReportHeadersCount = lstReportHeaders.Count
			' The loop runs intTotalReportHeadersCount + 1 passes and never reads its counter.
			' Every pass rebuilds and reassigns the same Items array and calls the table generator
			' again, so only the objects from the last pass remain. miCellTextboxIndex still
			' advances on every pass: two headers give three passes and twelve increments.
			For iReportHeaderCounter = 0 To intTotalReportHeadersCount
				' Counts 0 to 10 each have a Case; with more than ten headers the first ten
				' are shown.
				Select Case intTotalReportHeadersCount
					Case 0
						'Start of: <ReportItems></ReportItems>
						With objReportItems
							.Items = New Object() {objTableRdlGenerator.CreateBodyReportItemsTable()}
						End With
						' No headers: the table is the only item, and dblCurrentTextboxTop becomes
						' 0 + 0.25 = 0.25 inches.
						dblCurrentTextboxTop = TextboxTop + TextboxTopDifference

						'End of: <ReportItems></ReportItems>

					Case 1
						'Start of: <ReportItems></ReportItems>
						With objReportItems
							' A header named Region shows as "Region:" in the label column, while
							' its value goes into the value column unchanged. Cases 1 to 9 index
							' the list only from 0 to count minus 1, so no index exceeds the list.
							.Items = New Object() {CreateBodyTextboxHeaderNameH1(lstReportHeaders(0).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH1(lstReportHeaders(0).HeaderValue), _
												   objTableRdlGenerator.CreateBodyReportItemsTable()}
						End With
						' 0.01 + 0.25 = 0.26 inches, which is the bottom edge of row 1 at the
						' default 0.25 inch textbox height.
						dblCurrentTextboxTop = TextboxTopH1 + TextboxTopDifference

						'End of: <ReportItems></ReportItems>
					Case 2
						'Start of: <ReportItems></ReportItems>
						With objReportItems
							' Each row's label is built before its value, so a row's two boxes get
							' consecutive numbers from miCellTextboxIndex, for example Header3 and
							' Header4 for row 2 when the counter started at 0.
							.Items = New Object() {CreateBodyTextboxHeaderNameH1(lstReportHeaders(0).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH1(lstReportHeaders(0).HeaderValue), _
												   CreateBodyTextboxHeaderNameH2(lstReportHeaders(1).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH2(lstReportHeaders(1).HeaderValue), _
												   objTableRdlGenerator.CreateBodyReportItemsTable()}
						End With
						' 0.26 + 0.25 = 0.51 inches, just below row 2.
						dblCurrentTextboxTop = TextboxTopH2 + TextboxTopDifference

						'End of: <ReportItems></ReportItems>
					Case 3
						'Start of: <ReportItems></ReportItems>
						With objReportItems
							.Items = New Object() {CreateBodyTextboxHeaderNameH1(lstReportHeaders(0).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH1(lstReportHeaders(0).HeaderValue), _
												   CreateBodyTextboxHeaderNameH2(lstReportHeaders(1).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH2(lstReportHeaders(1).HeaderValue), _
												   CreateBodyTextboxHeaderNameH3(lstReportHeaders(2).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH3(lstReportHeaders(2).HeaderValue), _
												   objTableRdlGenerator.CreateBodyReportItemsTable()}
						End With
						' 0.51 + 0.25 = 0.76 inches, just below row 3.
						dblCurrentTextboxTop = TextboxTopH3 + TextboxTopDifference
						'End of: <ReportItems></ReportItems>
					Case 4
						'Start of: <ReportItems></ReportItems>
						With objReportItems
							.Items = New Object() {CreateBodyTextboxHeaderNameH1(lstReportHeaders(0).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH1(lstReportHeaders(0).HeaderValue), _
												   CreateBodyTextboxHeaderNameH2(lstReportHeaders(1).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH2(lstReportHeaders(1).HeaderValue), _
												   CreateBodyTextboxHeaderNameH3(lstReportHeaders(2).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH3(lstReportHeaders(2).HeaderValue), _
												   CreateBodyTextboxHeaderNameH4(lstReportHeaders(3).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH4(lstReportHeaders(3).HeaderValue), _
												   objTableRdlGenerator.CreateBodyReportItemsTable()}
						End With
						' 0.76 + 0.25 = 1.01 inches, just below row 4.
						dblCurrentTextboxTop = TextboxTopH4 + TextboxTopDifference

						'End of: <ReportItems></ReportItems>
					Case 5
						'Start of: <ReportItems></ReportItems>
						With objReportItems
							.Items = New Object() {CreateBodyTextboxHeaderNameH1(lstReportHeaders(0).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH1(lstReportHeaders(0).HeaderValue), _
												   CreateBodyTextboxHeaderNameH2(lstReportHeaders(1).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH2(lstReportHeaders(1).HeaderValue), _
												   CreateBodyTextboxHeaderNameH3(lstReportHeaders(2).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH3(lstReportHeaders(2).HeaderValue), _
												   CreateBodyTextboxHeaderNameH4(lstReportHeaders(3).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH4(lstReportHeaders(3).HeaderValue), _
												   CreateBodyTextboxHeaderNameH5(lstReportHeaders(4).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH5(lstReportHeaders(4).HeaderValue), _
												   objTableRdlGenerator.CreateBodyReportItemsTable()}
						End With
						' 1.01 + 0.25 = 1.26 inches, just below row 5.
						dblCurrentTextboxTop = TextboxTopH5 + TextboxTopDifference

						'End of: <ReportItems></ReportItems>
					Case 6
						'Start of: <ReportItems></ReportItems>
						With objReportItems
							.Items = New Object() {CreateBodyTextboxHeaderNameH1(lstReportHeaders(0).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH1(lstReportHeaders(0).HeaderValue), _
												   CreateBodyTextboxHeaderNameH2(lstReportHeaders(1).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH2(lstReportHeaders(1).HeaderValue), _
												   CreateBodyTextboxHeaderNameH3(lstReportHeaders(2).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH3(lstReportHeaders(2).HeaderValue), _
												   CreateBodyTextboxHeaderNameH4(lstReportHeaders(3).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH4(lstReportHeaders(3).HeaderValue), _
												   CreateBodyTextboxHeaderNameH5(lstReportHeaders(4).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH5(lstReportHeaders(4).HeaderValue), _
												   CreateBodyTextboxHeaderNameH6(lstReportHeaders(5).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH6(lstReportHeaders(5).HeaderValue), _
												   objTableRdlGenerator.CreateBodyReportItemsTable()}
						End With
						' 1.26 + 0.25 = 1.51 inches, just below row 6.
						dblCurrentTextboxTop = TextboxTopH6 + TextboxTopDifference

						'End of: <ReportItems></ReportItems>
					Case 7
						'Start of: <ReportItems></ReportItems>
						With objReportItems
							.Items = New Object() {CreateBodyTextboxHeaderNameH1(lstReportHeaders(0).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH1(lstReportHeaders(0).HeaderValue), _
												   CreateBodyTextboxHeaderNameH2(lstReportHeaders(1).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH2(lstReportHeaders(1).HeaderValue), _
												   CreateBodyTextboxHeaderNameH3(lstReportHeaders(2).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH3(lstReportHeaders(2).HeaderValue), _
												   CreateBodyTextboxHeaderNameH4(lstReportHeaders(3).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH4(lstReportHeaders(3).HeaderValue), _
												   CreateBodyTextboxHeaderNameH5(lstReportHeaders(4).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH5(lstReportHeaders(4).HeaderValue), _
												   CreateBodyTextboxHeaderNameH6(lstReportHeaders(5).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH6(lstReportHeaders(5).HeaderValue), _
												   CreateBodyTextboxHeaderNameH7(lstReportHeaders(6).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH7(lstReportHeaders(6).HeaderValue), _
												   objTableRdlGenerator.CreateBodyReportItemsTable()}
						End With
						' 1.51 + 0.25 = 1.76 inches, just below row 7.
						dblCurrentTextboxTop = TextboxTopH7 + TextboxTopDifference
						'End of: <ReportItems></ReportItems>
					Case 8
						'Start of: <ReportItems></ReportItems>
						With objReportItems
							.Items = New Object() {CreateBodyTextboxHeaderNameH1(lstReportHeaders(0).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH1(lstReportHeaders(0).HeaderValue), _
												   CreateBodyTextboxHeaderNameH2(lstReportHeaders(1).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH2(lstReportHeaders(1).HeaderValue), _
												   CreateBodyTextboxHeaderNameH3(lstReportHeaders(2).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH3(lstReportHeaders(2).HeaderValue), _
												   CreateBodyTextboxHeaderNameH4(lstReportHeaders(3).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH4(lstReportHeaders(3).HeaderValue), _
												   CreateBodyTextboxHeaderNameH5(lstReportHeaders(4).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH5(lstReportHeaders(4).HeaderValue), _
												   CreateBodyTextboxHeaderNameH6(lstReportHeaders(5).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH6(lstReportHeaders(5).HeaderValue), _
												   CreateBodyTextboxHeaderNameH7(lstReportHeaders(6).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH7(lstReportHeaders(6).HeaderValue), _
												   CreateBodyTextboxHeaderNameH8(lstReportHeaders(7).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH8(lstReportHeaders(7).HeaderValue), _
												   objTableRdlGenerator.CreateBodyReportItemsTable()}
						End With
						' 1.76 + 0.25 = 2.01 inches, just below row 8.
						dblCurrentTextboxTop = TextboxTopH8 + TextboxTopDifference
						'End of: <ReportItems></ReportItems>
					Case 9
						'Start of: <ReportItems></ReportItems>
						With objReportItems
							.Items = New Object() {CreateBodyTextboxHeaderNameH1(lstReportHeaders(0).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH1(lstReportHeaders(0).HeaderValue), _
												   CreateBodyTextboxHeaderNameH2(lstReportHeaders(1).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH2(lstReportHeaders(1).HeaderValue), _
												   CreateBodyTextboxHeaderNameH3(lstReportHeaders(2).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH3(lstReportHeaders(2).HeaderValue), _
												   CreateBodyTextboxHeaderNameH4(lstReportHeaders(3).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH4(lstReportHeaders(3).HeaderValue), _
												   CreateBodyTextboxHeaderNameH5(lstReportHeaders(4).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH5(lstReportHeaders(4).HeaderValue), _
												   CreateBodyTextboxHeaderNameH6(lstReportHeaders(5).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH6(lstReportHeaders(5).HeaderValue), _
												   CreateBodyTextboxHeaderNameH7(lstReportHeaders(6).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH7(lstReportHeaders(6).HeaderValue), _
												   CreateBodyTextboxHeaderNameH8(lstReportHeaders(7).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH8(lstReportHeaders(7).HeaderValue), _
												   CreateBodyTextboxHeaderNameH9(lstReportHeaders(8).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH9(lstReportHeaders(8).HeaderValue), _
												   objTableRdlGenerator.CreateBodyReportItemsTable()}
						End With
						' 2.01 + 0.25 = 2.26 inches, just below row 9.
						dblCurrentTextboxTop = TextboxTopH9 + TextboxTopDifference
						'End of: <ReportItems></ReportItems>
					Case Is >= 10
						'Start of: <ReportItems></ReportItems>
						With objReportItems
							.Items = New Object() {CreateBodyTextboxHeaderNameH1(lstReportHeaders(0).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH1(lstReportHeaders(0).HeaderValue), _
												   CreateBodyTextboxHeaderNameH2(lstReportHeaders(1).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH2(lstReportHeaders(1).HeaderValue), _
												   CreateBodyTextboxHeaderNameH3(lstReportHeaders(2).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH3(lstReportHeaders(2).HeaderValue), _
												   CreateBodyTextboxHeaderNameH4(lstReportHeaders(3).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH4(lstReportHeaders(3).HeaderValue), _
												   CreateBodyTextboxHeaderNameH5(lstReportHeaders(4).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH5(lstReportHeaders(4).HeaderValue), _
												   CreateBodyTextboxHeaderNameH6(lstReportHeaders(5).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH6(lstReportHeaders(5).HeaderValue), _
												   CreateBodyTextboxHeaderNameH7(lstReportHeaders(6).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH7(lstReportHeaders(6).HeaderValue), _
												   CreateBodyTextboxHeaderNameH8(lstReportHeaders(7).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH8(lstReportHeaders(7).HeaderValue), _
												   CreateBodyTextboxHeaderNameH9(lstReportHeaders(8).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH9(lstReportHeaders(8).HeaderValue), _
												   CreateBodyTextboxHeaderNameH10(lstReportHeaders(9).HeaderName & ":"), _
												   CreateBodyTextboxHeaderValueH10(lstReportHeaders(9).HeaderValue), _
												   objTableRdlGenerator.CreateBodyReportItemsTable()}
						End With
						' 2.26 + 0.25 = 2.51 inches, just below row 10. Entries from index 10
						' onward in lstReportHeaders are never read.
						dblCurrentTextboxTop = TextboxTopH10 + TextboxTopDifference

						'End of: <ReportItems></ReportItems>
				End Select

			Next

		Catch ex As Exception
			' An exception in any header builder or in the table generator leaves the loop. The
			' Items assigned by the last completed pass, or none if the first pass failed, are
			' what get returned.
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objReportItems
	End Function

	''' <summary>
	''' Wraps the chart from ChartRdlGenerator as the body's only report item. CreateReportBody
	''' calls this only after ValidateChartInputData has returned True.
	''' </summary>
	Public Function CreateReportBodyReportItemsChart() As Rdl.ReportItemsType
		Dim objReportItems As New Rdl.ReportItemsType
		' The generator is constructed with this instance. The general chart properties list is
		' then assigned to it before CreateBodyReportItemsChart runs, so that assignment must stay
		' first.
		Dim objChartRdlGenerator As ChartRdlGenerator = New ChartRdlGenerator(Me)

		Try
			'Start of: <ReportItems></ReportItems>
			objChartRdlGenerator.lstChartGeneralProperties = lstChartGeneralProperties
			With objReportItems
				.Items = New Object() {objChartRdlGenerator.CreateBodyReportItemsChart()}
			End With
			'End of: <ReportItems></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objReportItems
	End Function

	''' <summary>
	''' Wraps the message textbox as the only report item. There is no Try block here, so an
	''' exception from the textbox builders reaches the catch in CreateReportBody.
	''' </summary>
	Public Function CreateReportBodyReportItemsTextbox() As Rdl.ReportItemsType
		Dim objReportItems As New Rdl.ReportItemsType

		'Start of: <ReportItems></ReportItems>
		With objReportItems
			.Items = New Object() {CreateTextboxForDisplayingMessage()}
		End With
		'End of: <ReportItems></ReportItems>
		Return objReportItems
	End Function

	''' <summary>
	''' Builds the textbox named TextboxForUserMessage. Its text is whatever TextToDisplayToTheUser
	''' holds at call time, so the caller must set that field first.
	''' </summary>
	Public Function CreateTextboxForDisplayingMessage() As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType
		Dim blnCanGrow As Boolean

		blnCanGrow = True
		'Start of: <ReportItems><Textbox></Textbox></ReportItems>
		objTextbox.Name = "TextboxForUserMessage"
		With objTextbox
			' Left 0.375in plus Width 4.625in places the box from 0.375 to 5.0 inches across, with
			' its top at 0.5in. No Height is written, and CanGrow is True. The six values pair by
			' position with the six choice names below.
			.Items = New Object() {TextToDisplayToTheUser, _
									CreateTextBoxForDisplayingMessageStyle(), _
									blnCanGrow, _
									"4.625in", _
									"0.375in", _
									"0.5in"}
			.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Value, _
															Rdl.ItemsChoiceType14.Style, _
															Rdl.ItemsChoiceType14.CanGrow, _
															Rdl.ItemsChoiceType14.Width, _
															Rdl.ItemsChoiceType14.Left, _
															Rdl.ItemsChoiceType14.Top}
		End With
		'End of: <ReportItems><Textbox></Textbox></ReportItems>

		Return objTextbox
	End Function

	''' <summary>
	''' Style for the message box: TextAlign Center and Color Red, paired by position with the two
	''' choice names.
	''' </summary>
	Public Function CreateTextBoxForDisplayingMessageStyle() As Rdl.StyleType
		Dim objStyle As New Rdl.StyleType
		'Start of: <Style></Style>
		With objStyle
			.Items = New Object() {"Center", "Red"}
			.ItemsElementName = New Rdl.ItemsChoiceType5() {Rdl.ItemsChoiceType5.TextAlign, _
														   Rdl.ItemsChoiceType5.Color}
		End With
		'End of: <Style></Style>
		Return objStyle
	End Function

	''' <summary>
	''' Builds the label box for header row 1 at TextboxHeaderNameLeft and TextboxTopH1, which is
	''' 0.01in by default. It first increments the shared miCellTextboxIndex and then names the box
	''' TextboxName plus that number; for example, after six earlier boxes it gives Header7. Each
	''' call therefore yields a different name while the counter keeps rising.
	''' </summary>
	Private Function CreateBodyTextboxHeaderNameH1(ByVal headerName As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				' Left, Top, Value, Width, CanGrow and Height pair by position with the choice
				' array on the next line. Height is TextboxHeight, 0.25in by default.
				.Items = New Object() {TextboxHeaderNameLeft & "in", TextboxTopH1 & "in", headerName, TextboxHeaderNameWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}

			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Label box for row 2. It matches row 1 except for the top, TextboxTopH2, which is 0.26in by
	''' default.
	''' </summary>
	Private Function CreateBodyTextboxHeaderNameH2(ByVal headerName As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderNameLeft & "in", TextboxTopH2 & "in", headerName, TextboxHeaderNameWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function
	''' <summary>
	''' Label box for row 3 at TextboxTopH3, 0.51in by default. Like the others, it consumes one
	''' number from miCellTextboxIndex before naming the box.
	''' </summary>
	Private Function CreateBodyTextboxHeaderNameH3(ByVal headerName As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderNameLeft & "in", TextboxTopH3 & "in", headerName, TextboxHeaderNameWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Label box for row 4 at TextboxTopH4, 0.76in by default, in the 0 to 2 inch label column.
	''' </summary>
	Private Function CreateBodyTextboxHeaderNameH4(ByVal headerName As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderNameLeft & "in", TextboxTopH4 & "in", headerName, TextboxHeaderNameWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}

			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Label box for row 5 at TextboxTopH5, 1.01in by default.
	''' </summary>
	Private Function CreateBodyTextboxHeaderNameH5(ByVal headerName As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderNameLeft & "in", TextboxTopH5 & "in", headerName, TextboxHeaderNameWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}

			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Label box for row 6 at TextboxTopH6, 1.26in by default.
	''' </summary>
	Private Function CreateBodyTextboxHeaderNameH6(ByVal headerName As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderNameLeft & "in", TextboxTopH6 & "in", headerName, TextboxHeaderNameWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
				'End of: <ReportItems><Textbox></Textbox></ReportItems>
			End With
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Label box for row 7 at TextboxTopH7, 1.51in by default.
	''' </summary>
	Private Function CreateBodyTextboxHeaderNameH7(ByVal headerName As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderNameLeft & "in", TextboxTopH7 & "in", headerName, TextboxHeaderNameWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}

			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Label box for row 8 at TextboxTopH8, 1.76in by default.
	''' </summary>
	Private Function CreateBodyTextboxHeaderNameH8(ByVal headerName As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderNameLeft & "in", TextboxTopH8 & "in", headerName, TextboxHeaderNameWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}

			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Label box for row 9 at TextboxTopH9, 2.01in by default.
	''' </summary>
	Private Function CreateBodyTextboxHeaderNameH9(ByVal headerName As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderNameLeft & "in", TextboxTopH9 & "in", headerName, TextboxHeaderNameWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}

			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Label box for row 10, the last row CreateReportBodyReportItemsTable places, at
	''' TextboxTopH10, 2.26in by default.
	''' </summary>
	Private Function CreateBodyTextboxHeaderNameH10(ByVal headerName As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderNameLeft & "in", TextboxTopH10 & "in", headerName, TextboxHeaderNameWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Value box for row 1. It shares the row's top, TextboxTopH1, with its label, but sits at
	''' TextboxHeaderValueLeft (2in) with width TextboxHeaderValueWidth (3.5in). The value text is
	''' placed unchanged, with no colon added.
	''' </summary>
	Private Function CreateBodyTextboxHeaderValueH1(ByVal headerValue As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				' Same element order as the label boxes: Left, Top, Value, Width, CanGrow, Height.
				' Only the left, width and text differ.
				.Items = New Object() {TextboxHeaderValueLeft & "in", TextboxTopH1 & "in", headerValue, TextboxHeaderValueWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Value box for row 2 at top 0.26in, level with the row 2 label. It takes the next
	''' miCellTextboxIndex number after that label.
	''' </summary>
	Private Function CreateBodyTextboxHeaderValueH2(ByVal headerValue As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderValueLeft & "in", TextboxTopH2 & "in", headerValue, TextboxHeaderValueWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Value box for row 3 at top 0.51in, spanning 2 to 5.5 inches across with the default sizes.
	''' </summary>
	Private Function CreateBodyTextboxHeaderValueH3(ByVal headerValue As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderValueLeft & "in", TextboxTopH3 & "in", headerValue, TextboxHeaderValueWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Value box for row 4 at top 0.76in.
	''' </summary>
	Private Function CreateBodyTextboxHeaderValueH4(ByVal headerValue As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderValueLeft & "in", TextboxTopH4 & "in", headerValue, TextboxHeaderValueWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Value box for row 5 at top 1.01in.
	''' </summary>
	Private Function CreateBodyTextboxHeaderValueH5(ByVal headerValue As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderValueLeft & "in", TextboxTopH5 & "in", headerValue, TextboxHeaderValueWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Value box for row 6 at top 1.26in.
	''' </summary>
	Private Function CreateBodyTextboxHeaderValueH6(ByVal headerValue As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderValueLeft & "in", TextboxTopH6 & "in", headerValue, TextboxHeaderValueWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Value box for row 7 at top 1.51in.
	''' </summary>
	Private Function CreateBodyTextboxHeaderValueH7(ByVal headerValue As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderValueLeft & "in", TextboxTopH7 & "in", headerValue, TextboxHeaderValueWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Value box for row 8 at top 1.76in.
	''' </summary>
	Private Function CreateBodyTextboxHeaderValueH8(ByVal headerValue As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderValueLeft & "in", TextboxTopH8 & "in", headerValue, TextboxHeaderValueWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Value box for row 9 at top 2.01in.
	''' </summary>
	Private Function CreateBodyTextboxHeaderValueH9(ByVal headerValue As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderValueLeft & "in", TextboxTopH9 & "in", headerValue, TextboxHeaderValueWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Value box for row 10 at top 2.26in. Its bottom edge at 2.51in equals the
	''' dblCurrentTextboxTop set for ten or more headers.
	''' </summary>
	Private Function CreateBodyTextboxHeaderValueH10(ByVal headerValue As String) As Rdl.TextboxType
		Dim objTextbox As New Rdl.TextboxType

		Try
			'Start of: <ReportItems><Textbox></Textbox></ReportItems>
			miCellTextboxIndex = miCellTextboxIndex + 1
			objTextbox.Name = TextboxName & miCellTextboxIndex
			With objTextbox
				.Items = New Object() {TextboxHeaderValueLeft & "in", TextboxTopH10 & "in", headerValue, TextboxHeaderValueWidth & "in", IsTextboxCanGrow, TextboxHeight & "in"}
				.ItemsElementName = New Rdl.ItemsChoiceType14() {Rdl.ItemsChoiceType14.Left, Rdl.ItemsChoiceType14.Top, Rdl.ItemsChoiceType14.Value, Rdl.ItemsChoiceType14.Width, Rdl.ItemsChoiceType14.CanGrow, Rdl.ItemsChoiceType14.Height}
			End With
			'End of: <ReportItems><Textbox></Textbox></ReportItems>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objTextbox
	End Function

	''' <summary>
	''' Builds the page header from its report items, PageHeaderHeight (0.35in by default) and the
	''' two print flags, in the order the choice array names them.
	''' </summary>
	Private Function CreateReportPageHeader() As Rdl.PageHeaderFooterType
		Dim objPageHeaderFooter As New Rdl.PageHeaderFooterType

		Try
			'Start of: <PageHeader></PageHeader>
			With objPageHeaderFooter
				.Items = New Object() {CreateReportPageHeaderReportItems(), _
									   PageHeaderHeight & "in", _
									   IsPageHeaderPrintOnLastPage, _
									   IsPageHeaderPrintOnFirstPage}
				.ItemsElementName = New Rdl.ItemsChoiceType34() {Rdl.ItemsChoiceType34.ReportItems, _
																 Rdl.ItemsChoiceType34.Height, _
																 Rdl.ItemsChoiceType34.PrintOnLastPage, _
																 Rdl.ItemsChoiceType34.PrintOnFirstPage}
			End With
			'End of: <PageHeader></PageHeader>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objPageHeaderFooter
	End Function

	''' <summary>
	''' The items come from a PageHeaderRdlGenerator built with this instance: the application-name
	''' textbox first, then the line.
	''' </summary>
	Private Function CreateReportPageHeaderReportItems() As Rdl.ReportItemsType
		Dim objReportItems As New Rdl.ReportItemsType
		Dim objPageHeaderRdlGenerator As PageHeaderRdlGenerator = New PageHeaderRdlGenerator(Me)

		Try
			'Start of: <PageHeader><ReportItems></ReportItems></PageHeader>
			With objReportItems
				.Items = New Object() {objPageHeaderRdlGenerator.CreateReportPageHeaderCellTextBoxApplicationName(), _
									   objPageHeaderRdlGenerator.CreateReportPageHeaderLine()}
			End With
			'End of: <PageHeader><ReportItems></ReportItems></PageHeader>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objReportItems
	End Function

	''' <summary>
	''' Same shape as the page header, with PageFooterHeight (0.75in by default) and the same two
	''' print flags the header uses.
	''' </summary>
	Private Function CreateReportPageFooter() As Rdl.PageHeaderFooterType
		Dim objPageHeaderFooter As New Rdl.PageHeaderFooterType

		Try
			'Start of: <PageFooter></PageFooter>
			With objPageHeaderFooter
				.Items = New Object() {CreateReportPageFooterReportItems(), _
									   PageFooterHeight & "in", _
									   IsPageHeaderPrintOnLastPage, _
									   IsPageHeaderPrintOnFirstPage}
				.ItemsElementName = New Rdl.ItemsChoiceType34() {Rdl.ItemsChoiceType34.ReportItems, _
																 Rdl.ItemsChoiceType34.Height, _
																 Rdl.ItemsChoiceType34.PrintOnLastPage, _
																 Rdl.ItemsChoiceType34.PrintOnFirstPage}
			End With
			'End of: <PageFooter></PageFooter>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objPageHeaderFooter
	End Function

	''' <summary>
	''' The footer items come from a PageFooterRdlGenerator built with this instance: the
	''' page-number textbox first, then the line.
	''' </summary>
	Private Function CreateReportPageFooterReportItems() As Rdl.ReportItemsType
		Dim objReportItems As New Rdl.ReportItemsType
		Dim objPageFooterRdlGenerator As PageFooterRdlGenerator = New PageFooterRdlGenerator(Me)
		Try
			'Start of: <PageFooter><ReportItems></ReportItems></PageFooter>
			With objReportItems
				.Items = New Object() {objPageFooterRdlGenerator.CreateReportPageFooterCellTextPageNo(), _
									   objPageFooterRdlGenerator.CreateReportPageFooterLine()}
			End With
			'End of: <PageFooter><ReportItems></ReportItems></PageFooter>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objReportItems
	End Function

	''' <summary>
	''' Wraps the one data set in the DataSets collection, which CreateReport places after the left
	''' margin.
	''' </summary>
	Private Function CreateReportDataSets() As Rdl.DataSetsType
		Dim objDataSets As New Rdl.DataSetsType

		Try
			'Start of: <DataSets></DataSets>
			With objDataSets
				.DataSet = New Rdl.DataSetType() {CreateReportDataSet()}
			End With
			'End of: <DataSets></DataSets>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objDataSets
	End Function

	''' <summary>
	''' Names the data set DatasetName and gives it the query followed by the field list. If either
	''' builder fails, it logs the error and still returns its own object.
	''' </summary>
	Private Function CreateReportDataSet() As Rdl.DataSetType
		Dim objDataSet As New Rdl.DataSetType

		Try
			'Start of: <DataSet></DataSet>
			objDataSet.Name = DatasetName
			With objDataSet
				.Items = New Object() {CreateReportDataSetQuery(), CreateReportDataSetFields()}
			End With
			'End of: <DataSet></DataSet>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objDataSet
	End Function

	Private Function CreateReportDataSetQuery() As Rdl.QueryType
		Dim objQuery As New Rdl.QueryType

		Try
			'Start of: <Query></Query>
			With objQuery
				' DataSourceName and CommandText pair by position. The data source name is the
				' same constant CreateReportDataSource uses as its Name.
				.Items = New Object() {REPORT_DATASOURCE_NAME, COMMAND_TEXT}
				.ItemsElementName = New Rdl.ItemsChoiceType2() {Rdl.ItemsChoiceType2.DataSourceName, Rdl.ItemsChoiceType2.CommandText}
			End With
			'End of: <Query></Query>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objQuery
	End Function

	''' <summary>
	''' Makes one field per lstTableProperties entry, in list order. For example, three entries
	''' yield Field0, Field1 and Field2, whose DataField values are the entries' ColumnName values.
	''' An empty list makes the ReDim upper bound -1, which gives an empty array.
	''' </summary>
	Private Function CreateReportDataSetFields() As Rdl.FieldsType
		Dim objFields As New Rdl.FieldsType
		Dim iCounter As Integer

		Try
			'Start of: <Fields></Fields>
			ReDim objFields.Field(lstTableProperties.Count - 1)
			' The array was sized to Count - 1 just above, so this loop fills every slot exactly
			' once.
			For iCounter = 0 To lstTableProperties.Count - 1
				objFields.Field(iCounter) = CreateReportDataSetField(lstTableProperties(iCounter).ColumnName, iCounter)
			Next
			'End of: <Fields></Fields>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objFields
	End Function

	''' <summary>
	''' The field's Name is FIELD_NAME plus the index, and fieldName is written as its DataField.
	''' Two columns with the same ColumnName therefore still get distinct field names.
	''' </summary>
	Private Function CreateReportDataSetField(ByVal fieldName As String, ByVal index As Integer) As Rdl.FieldType
		Dim objField As New Rdl.FieldType

		Try
			'Start of: <Field></Field>
			objField.Name = FIELD_NAME & index
			With objField
				.Items = New Object() {fieldName}
				.ItemsElementName = New Rdl.ItemsChoiceType1() {Rdl.ItemsChoiceType1.DataField}
			End With
			'End of: <Field></Field>
		Catch ex As Exception
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try

		Return objField
	End Function

	''' <summary>
	''' Serializes the report built by CreateReport into the stream the caller passes, and returns
	''' True on success. The whole RDL graph is rebuilt on every call from the current field values.
	''' Builder errors are logged without failing the call; False comes from an exception that
	''' reaches this catch, such as one thrown by the serializer.
	''' </summary>
	Friend Function WriteXml(ByVal stream As Stream) As Boolean
		' A new serializer for Rdl.Report is created on each call.
		Dim objXmlSerializer As New XmlSerializer(GetType(Rdl.Report))
		Dim strSource As String = String.Empty
		Dim strMessage As String = String.Empty
		Dim objInnerException As Exception

		Try
			' Assigning to the function name sets the return value. It starts as False and becomes
			' True only after Serialize returns without an exception.
			WriteXml = False

			'Generate RDL definition and serialize to stream
			objXmlSerializer.Serialize(stream, CreateReport())

			WriteXml = True

		Catch ex As Exception
			WriteXml = False
			strSource = "" : strMessage = ""
			' The message chains the text of every inner exception after the outer one's. The
			' source ends up as the innermost exception's Source, because each loop pass
			' overwrites it. XmlSerializer usually puts the specific cause in an inner exception.
			strMessage = ex.Message : strSource = ex.Source
			objInnerException = ex.InnerException
			While objInnerException IsNot Nothing
				strMessage = strMessage & " " & objInnerException.Message : strSource = objInnerException.Source
				objInnerException = objInnerException.InnerException
			End While
			' The modal dialog is shown before the log entry is written and blocks until the user
			' dismisses it. Only then is the entry logged and False returned.
			MessageBox.Show(strMessage, strSource & " - " & System.Reflection.MethodBase.GetCurrentMethod().Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
			ReportManager.WriteToLog(_myName, System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number.ToString, ex.Message)
		End Try
	End Function

	''' <summary>
	''' Stores the Main object used for logging. It must not be Nothing, since every catch block in
	''' this class calls its WriteToLog.
	''' </summary>
	Public Sub New(ByVal objReportManager As Main)
		Me.ReportManager = objReportManager
	End Sub
End Class
