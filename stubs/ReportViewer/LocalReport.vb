' A plain stand-in for the ReportViewer control's assembly (Microsoft.Reporting.WinForms), written for
' this project: the local report reads an RDL 2005 definition with System.Xml and lays it out as text
' pages from the DataTables bound to its data sets.
Imports System.Collections.ObjectModel
Imports System.Data
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

Namespace Microsoft.Reporting.WinForms

    Public Class LocalReport

        Private Const RdlNamespace As String = "http://schemas.microsoft.com/sqlserver/reporting/2005/01/reportdefinition"
        Private Const ColumnGap As String = "  "

        Private Shared ReadOnly HideRepeated As New Regex("^=\s*iif\(\s*((?:\(\s*Fields!\w+\.Value\s*=\s*previous\(\s*Fields!\w+\.Value\s*\)\s*\)\s*(?:and\s*)?)+),\s*""""\s*,\s*(Fields!\w+\.Value)\s*\)$", RegexOptions.IgnoreCase)

        Private ReadOnly _dataSources As New Collection(Of ReportDataSource)
        Private _definition As Byte()
        Private _ns As XmlNamespaceManager

        ''' <summary>Reads the definition from the stream's current position to its end; it is parsed when used.</summary>
        Public Sub LoadReportDefinition(ByVal reportDefinition As Stream)
            Dim copy As New MemoryStream()
            reportDefinition.CopyTo(copy)
            _definition = copy.ToArray()
        End Sub

        Public ReadOnly Property DataSources() As Collection(Of ReportDataSource)
            Get
                Return _dataSources
            End Get
        End Property

        Public Function GetTotalPages() As Integer
            ' Counts the pages of this stub's text layout, so the number can differ from the one
            ' ReportViewer gives for the same report and data.
            Return RenderPages().Count
        End Function

        Public Function GetDefaultPageSettings() As ReportPageSettings
            Dim report As XmlElement = LoadDefinition()
            Dim margins As New Margins(Hundredths(report, "r:LeftMargin", 0), Hundredths(report, "r:RightMargin", 0), Hundredths(report, "r:TopMargin", 0), Hundredths(report, "r:BottomMargin", 0))
            Return New ReportPageSettings(margins, New PaperSize("Custom", Hundredths(report, "r:PageWidth", 8.5), Hundredths(report, "r:PageHeight", 11)))
        End Function

        ''' <summary>
        ''' Lays the report out as text, one string per page: the page header's lines, on the first page
        ''' the body's textboxes and charts, then the table's column names and the rows that fit on the
        ''' page, then the page footer's lines.
        ''' </summary>
        Friend Function RenderPages() As List(Of String)
            Dim report As XmlElement = LoadDefinition()
            Dim usable As Double = Inches(report, "r:PageHeight", 11) - Inches(report, "r:TopMargin", 0) - Inches(report, "r:BottomMargin", 0) - Inches(report, "r:PageHeader/r:Height", 0) - Inches(report, "r:PageFooter/r:Height", 0)
            Dim fields As New Dictionary(Of String, String)
            Dim charts As New List(Of String)
            Dim table As XmlElement = Nothing
            For Each item As XmlElement In report.SelectNodes("r:Body/r:ReportItems/*", _ns)
                ' Only the first Table in the body is laid out and any later table is skipped,
                ' whereas ReportViewer's LocalReport renders every table in the body.
                If item.LocalName = "Table" AndAlso table Is Nothing Then table = item
                ' A chart becomes a single line of text giving its name, title and type, whereas
                ' ReportViewer draws the chart from its data.
                If item.LocalName = "Chart" Then charts.Add("Chart " & item.GetAttribute("Name") & ": " & Text(item, "r:Title/r:Caption") & " (" & Text(item, "r:Type") & ")")
            Next

            ' The table's rows, sorted as its Sorting says, and one cell array per line: names first.
            Dim cells As New List(Of String())
            Dim rows As New List(Of DataRow)
            Dim firstPageRows As Integer = 0, otherPageRows As Integer = 1, totalPages As Integer = 1
            If table IsNot Nothing Then
                Dim dataSetName As String = Text(table, "r:DataSetName")
                If dataSetName = "" Then dataSetName = Text(report, "r:DataSets/r:DataSet/@Name")
                For Each dataSet As XmlElement In report.SelectNodes("r:DataSets/r:DataSet", _ns)
                    If dataSet.GetAttribute("Name") = dataSetName Then
                        For Each field As XmlElement In dataSet.SelectNodes("r:Fields/r:Field", _ns)
                            fields(field.GetAttribute("Name")) = Text(field, "r:DataField")
                        Next
                    End If
                Next
                Dim source As ReportDataSource = _dataSources.FirstOrDefault(Function(s) s.Name = dataSetName)
                If source Is Nothing OrElse source.Value Is Nothing Then Throw New InvalidOperationException("A data source instance has not been supplied for the data source '" & dataSetName & "'.")
                Dim view As New DataView(source.Value)
                Dim sortKeys As New List(Of String)
                For Each sortBy As XmlElement In table.SelectNodes("r:Details/r:Sorting/r:SortBy", _ns)
                    Dim column As String = FieldColumn(Text(sortBy, "r:SortExpression"), fields)
                    If column <> "" AndAlso source.Value.Columns.Contains(column) Then sortKeys.Add("[" & column & "]" & If(Text(sortBy, "r:Direction") = "Descending", " DESC", ""))
                Next
                view.Sort = String.Join(", ", sortKeys)
                For Each rowView As DataRowView In view
                    rows.Add(rowView.Row)
                Next

                Dim headerHeight As Double = SumHeights(table, "r:Header/r:TableRows/r:TableRow", 0)
                Dim rowHeight As Double = SumHeights(table, "r:Details/r:TableRows/r:TableRow", 0.25)
                ' Page breaks are counted from the declared row heights alone, with no measuring
                ' of the text, so they can fall at other rows than the breaks ReportViewer's
                ' renderer chooses.
                firstPageRows = Math.Max(1, CInt(Math.Floor((usable - Inches(table, "r:Top", 0) - headerHeight) / rowHeight)))
                otherPageRows = Math.Max(1, CInt(Math.Floor((usable - headerHeight) / rowHeight)))
                If rows.Count > firstPageRows Then totalPages = 1 + CInt(Math.Ceiling((rows.Count - firstPageRows) / otherPageRows))

                cells.Add(CellValues(table, "r:Header/r:TableRows/r:TableRow", Nothing, Nothing, fields, 1, totalPages))
                For i As Integer = 0 To rows.Count - 1
                    Dim page As Integer = If(i < firstPageRows, 1, 2 + (i - firstPageRows) \ otherPageRows)
                    cells.Add(CellValues(table, "r:Details/r:TableRows/r:TableRow", rows(i), If(i > 0, rows(i - 1), Nothing), fields, page, totalPages))
                Next
            End If

            ' Pads every column to its widest value, so the lines read as a table.
            Dim widths As New List(Of Integer)
            For Each line As String() In cells
                For c As Integer = 0 To line.Length - 1
                    If c = widths.Count Then widths.Add(0)
                    widths(c) = Math.Max(widths(c), line(c).Length)
                Next
            Next
            Dim lines As New List(Of String)
            For Each line As String() In cells
                lines.Add(String.Join(ColumnGap, line.Select(Function(v, c) v.PadRight(widths(c)))).TrimEnd())
            Next

            Dim pages As New List(Of String)
            For page As Integer = 1 To totalPages
                Dim sb As New StringBuilder()
                AppendLines(sb, TextboxLines(report.SelectNodes("r:PageHeader/r:ReportItems//r:Textbox", _ns), fields, page, totalPages))
                If page = 1 Then
                    ' Body textboxes and charts are printed once, ahead of the table on page 1,
                    ' whatever their Top relative to the table, whereas ReportViewer places body
                    ' items at their positions in the body.
                    AppendLines(sb, TextboxLines(report.SelectNodes("r:Body/r:ReportItems/r:Textbox", _ns), fields, page, totalPages))
                    AppendLines(sb, charts)
                End If
                If table IsNot Nothing Then
                    Dim first As Integer = If(page = 1, 0, firstPageRows + (page - 2) * otherPageRows)
                    Dim count As Integer = Math.Min(If(page = 1, firstPageRows, otherPageRows), rows.Count - first)
                    sb.Append(lines(0)).Append(vbCrLf)
                    AppendLines(sb, lines.GetRange(first + 1, Math.Max(0, count)))
                End If
                AppendLines(sb, TextboxLines(report.SelectNodes("r:PageFooter/r:ReportItems//r:Textbox", _ns), fields, page, totalPages))
                pages.Add(sb.ToString())
            Next
            Return pages
        End Function

        Private Function LoadDefinition() As XmlElement
            If _definition Is Nothing Then Throw New InvalidOperationException("No report definition has been loaded.")
            Dim doc As New XmlDocument()
            doc.Load(New MemoryStream(_definition))
            If doc.DocumentElement.LocalName <> "Report" OrElse doc.DocumentElement.NamespaceURI <> RdlNamespace Then
                Throw New InvalidOperationException("The report definition is not valid: the root element is not a Report of " & RdlNamespace & ".")
            End If
            _ns = New XmlNamespaceManager(doc.NameTable)
            _ns.AddNamespace("r", RdlNamespace)
            Return doc.DocumentElement
        End Function

        ''' <summary>One line per Top position; textboxes sharing a Top are joined left to right.</summary>
        Private Function TextboxLines(ByVal textboxes As XmlNodeList, ByVal fields As Dictionary(Of String, String), ByVal page As Integer, ByVal totalPages As Integer) As List(Of String)
            Dim ordered = textboxes.Cast(Of XmlElement)().OrderBy(Function(t) Inches(t, "r:Top", 0)).ThenBy(Function(t) Inches(t, "r:Left", 0)).ToList()
            Dim lines As New List(Of String)
            Dim lastTop As Double = Double.NaN
            For Each textbox As XmlElement In ordered
                Dim value As String = Evaluate(Text(textbox, "r:Value"), Nothing, Nothing, fields, page, totalPages)
                If Inches(textbox, "r:Top", 0) = lastTop Then
                    lines(lines.Count - 1) &= " " & value
                Else
                    lines.Add(value)
                End If
                lastTop = Inches(textbox, "r:Top", 0)
            Next
            Return lines
        End Function

        Private Function CellValues(ByVal table As XmlElement, ByVal rowPath As String, ByVal row As DataRow, ByVal previous As DataRow, ByVal fields As Dictionary(Of String, String), ByVal page As Integer, ByVal totalPages As Integer) As String()
            Dim values As New List(Of String)
            ' The [1] step reads only the first TableRow of the header or details, so further rows
            ' of either section are dropped; ReportViewer renders all of them.
            For Each value As XmlElement In table.SelectNodes(rowPath & "[1]/r:TableCells/r:TableCell/r:ReportItems/*/r:Value", _ns)
                values.Add(Evaluate(value.InnerText, row, previous, fields, page, totalPages))
            Next
            Return values.ToArray()
        End Function

        ''' <summary>
        ''' A value without "=" is shown as written. An expression made of string literals,
        ''' Fields!Name.Value and Globals!PageNumber / Globals!TotalPages joined with &amp; is worked out, and
        ''' so is the hiding of repeated values: iif((Fields!A.Value = previous(Fields!A.Value)) and ..., "",
        ''' Fields!B.Value) is empty when every such field equals the previous row's. Any other expression
        ''' is shown as written.
        ''' </summary>
        Private Function Evaluate(ByVal value As String, ByVal row As DataRow, ByVal previous As DataRow, ByVal fields As Dictionary(Of String, String), ByVal page As Integer, ByVal totalPages As Integer) As String
            If Not value.StartsWith("=") Then Return value
            Dim hide As Match = HideRepeated.Match(value)
            If hide.Success AndAlso row IsNot Nothing Then
                Dim repeated As Boolean = previous IsNot Nothing
                For Each test As Match In Regex.Matches(hide.Groups(1).Value, "Fields!(\w+)\.Value\s*=\s*previous\(\s*Fields!(\w+)\.Value")
                    Dim column As String = FieldColumn("=Fields!" & test.Groups(1).Value & ".Value", fields)
                    If test.Groups(1).Value <> test.Groups(2).Value OrElse Not row.Table.Columns.Contains(column) Then Return value
                    If repeated AndAlso Not row(column).Equals(previous(column)) Then repeated = False
                Next
                Return If(repeated, "", Evaluate("=" & hide.Groups(2).Value, row, previous, fields, page, totalPages))
            End If
            Dim result As New StringBuilder()
            Dim position As Integer = 0
            For Each part As Match In Regex.Matches(value.Substring(1), "\s*(""(?:[^""]|"""")*""|[^&""]+)\s*(&|$)")
                If part.Index <> position Then Return value
                position = part.Index + part.Length
                Dim term As String = part.Groups(1).Value.Trim()
                Dim column As String = FieldColumn("=" & term, fields)
                If term.StartsWith("""") Then
                    result.Append(term.Substring(1, term.Length - 2).Replace("""""", """"))
                ElseIf term = "Globals!PageNumber" Then
                    result.Append(page)
                ElseIf term = "Globals!TotalPages" Then
                    result.Append(totalPages)
                ElseIf row IsNot Nothing AndAlso column <> "" AndAlso row.Table.Columns.Contains(column) Then
                    result.Append(row(column).ToString())
                Else
                    ' Any term other than a quoted literal, a page global or a known field makes
                    ' the whole expression come back as written, whereas ReportViewer evaluates it
                    ' as a Visual Basic expression.
                    Return value
                End If
            Next
            If position <> value.Length - 1 Then Return value
            Return result.ToString()
        End Function

        ''' <summary>The DataTable column behind "=Fields!Name.Value", or "" for any other expression.</summary>
        Private Shared Function FieldColumn(ByVal expression As String, ByVal fields As Dictionary(Of String, String)) As String
            Dim m As Match = Regex.Match(expression.Trim(), "^=\s*Fields!(\w+)\.Value$")
            If m.Success AndAlso fields.ContainsKey(m.Groups(1).Value) Then Return fields(m.Groups(1).Value)
            Return ""
        End Function

        Private Shared Sub AppendLines(ByVal sb As StringBuilder, ByVal lines As IEnumerable(Of String))
            For Each line As String In lines
                sb.Append(line).Append(vbCrLf)
            Next
        End Sub

        Private Function Text(ByVal parent As XmlNode, ByVal path As String) As String
            Dim node As XmlNode = parent.SelectSingleNode(path, _ns)
            Return If(node Is Nothing, "", node.InnerText.Trim())
        End Function

        Private Function SumHeights(ByVal table As XmlElement, ByVal rowPath As String, ByVal whenNone As Double) As Double
            Dim total As Double = 0
            For Each row As XmlElement In table.SelectNodes(rowPath, _ns)
                total += Inches(row, "r:Height", 0)
            Next
            Return If(total > 0, total, whenNone)
        End Function

        Private Function Hundredths(ByVal parent As XmlNode, ByVal path As String, ByVal whenMissing As Double) As Integer
            Return CInt(Math.Round(Inches(parent, path, whenMissing) * 100))
        End Function

        ''' <summary>An RDL size such as "8.5in", "2.5cm", "10mm", "72pt" or "6pc", in inches.</summary>
        Private Function Inches(ByVal parent As XmlNode, ByVal path As String, ByVal whenMissing As Double) As Double
            Dim size As String = Text(parent, path)
            If size.Length < 3 Then Return whenMissing
            Dim number As Double = Double.Parse(size.Substring(0, size.Length - 2), NumberStyles.Float, CultureInfo.InvariantCulture)
            Select Case size.Substring(size.Length - 2).ToLowerInvariant()
                Case "in" : Return number
                Case "cm" : Return number / 2.54
                Case "mm" : Return number / 25.4
                Case "pt" : Return number / 72
                Case "pc" : Return number / 6
            End Select
            Throw New FormatException("'" & size & "' is not an RDL size.")
        End Function

    End Class

End Namespace
