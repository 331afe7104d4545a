' A plain stand-in for the ReportViewer control's assembly (Microsoft.Reporting.WinForms), written for
' this project: the viewer control shows its local report's pages as text under a small tool bar.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Linq
Imports System.Text
Imports System.Windows.Forms

Namespace Microsoft.Reporting.WinForms

    Public Class ReportViewer
        Inherits UserControl

        Private Const BaseFontSize As Single = 9

        Private ReadOnly _localReport As New LocalReport()
        Private ReadOnly _toolBar As New ToolStrip()
        Private ReadOnly _refreshButton As New ToolStripButton("Refresh")
        Private ReadOnly _view As New TextBox()
        Private _messages As IReportViewerMessages
        Private _showToolBar As Boolean = True
        Private _pages As New List(Of String)
        Private _pageStarts As New List(Of Integer)
        Private _currentPage As Integer = 0
        Private _displayMode As DisplayMode = DisplayMode.Normal
        Private _zoomMode As ZoomMode = ZoomMode.Percent
        Private _zoomPercent As Integer = 100
        Private _findText As String = ""
        Private _findPage As Integer = 0

        Public Event PageNavigation As EventHandler(Of PageNavigationEventArgs)
        Public Event Print As CancelEventHandler
        Public Event RenderingBegin As CancelEventHandler
        Public Event RenderingComplete As EventHandler(Of RenderingCompleteEventArgs)
        Public Event ReportError As EventHandler(Of ReportErrorEventArgs)
        Public Event ReportRefresh As CancelEventHandler
        Public Event Sort As EventHandler(Of SortEventArgs)
        Public Event ZoomChange As EventHandler(Of ZoomChangeEventArgs)

        Public Sub New()
            _view.Multiline = True
            _view.ReadOnly = True
            _view.WordWrap = False
            _view.ScrollBars = ScrollBars.Both
            _view.Dock = DockStyle.Fill
            _view.Font = New Font(FontFamily.GenericMonospace, BaseFontSize)
            _refreshButton.ToolTipText = "Refresh"
            AddHandler _refreshButton.Click, AddressOf RefreshButton_Click
            _toolBar.Items.Add(_refreshButton)
            ' The fill control goes in first, so the tool bar docked at the top keeps its own strip.
            Controls.Add(_view)
            Controls.Add(_toolBar)
        End Sub

        Public Property ShowBackButton As Boolean = True
        Public Property ShowCredentialPrompts As Boolean = True
        Public Property ShowDocumentMapButton As Boolean = True
        Public Property ShowExportButton As Boolean = True
        Public Property ShowParameterPrompts As Boolean = True
        Public Property ShowPrintButton As Boolean = True

        Public Property ShowToolBar() As Boolean
            Get
                Return _showToolBar
            End Get
            Set(ByVal value As Boolean)
                _showToolBar = value
                _toolBar.Visible = value
            End Set
        End Property

        Public ReadOnly Property LocalReport() As LocalReport
            Get
                Return _localReport
            End Get
        End Property

        ''' <summary>Texts for the viewer; a text that is Nothing falls back to the viewer's own.</summary>
        Public Property Messages() As IReportViewerMessages
            Get
                Return _messages
            End Get
            Set(ByVal value As IReportViewerMessages)
                _messages = value
                _refreshButton.ToolTipText = If(value Is Nothing OrElse value.RefreshButtonToolTip Is Nothing, "Refresh", value.RefreshButtonToolTip)
            End Set
        End Property

        Public Property CurrentPage() As Integer
            Get
                Return _currentPage
            End Get
            Set(ByVal value As Integer)
                Dim changed As Boolean = (value <> _currentPage)
                _currentPage = value
                If value >= 1 AndAlso value <= _pageStarts.Count Then
                    _view.Select(_pageStarts(value - 1), 0)
                    _view.ScrollToCaret()
                End If
                If changed Then RaiseEvent PageNavigation(Me, New PageNavigationEventArgs())
            End Set
        End Property

        Public Property ZoomMode() As ZoomMode
            Get
                Return _zoomMode
            End Get
            Set(ByVal value As ZoomMode)
                If value = _zoomMode Then Return
                _zoomMode = value
                ApplyZoom()
                RaiseEvent ZoomChange(Me, New ZoomChangeEventArgs())
            End Set
        End Property

        Public Property ZoomPercent() As Integer
            Get
                Return _zoomPercent
            End Get
            Set(ByVal value As Integer)
                If value = _zoomPercent Then Return
                _zoomPercent = value
                ApplyZoom()
                RaiseEvent ZoomChange(Me, New ZoomChangeEventArgs())
            End Set
        End Property

        ''' <summary>Switching the mode renders the loaded definition again.</summary>
        Public Sub SetDisplayMode(ByVal mode As DisplayMode)
            _displayMode = mode
            RefreshReport()
        End Sub

        ''' <summary>Renders the loaded definition with the bound data and shows it.</summary>
        Public Sub RefreshReport()
            Dim begin As New CancelEventArgs()
            RaiseEvent RenderingBegin(Me, begin)
            If begin.Cancel Then Return
            _view.Text = If(_messages Is Nothing OrElse _messages.ProgressText Is Nothing, "Rendering...", _messages.ProgressText)
            _view.Refresh()
            _pages = New List(Of String)
            _findPage = 0
            Try
                _pages = _localReport.RenderPages()
                _currentPage = 1
                ShowPages()
            Catch ex As Exception
                _currentPage = 0
                ShowPages()
                _view.Text = ex.Message
                RaiseEvent ReportError(Me, New ReportErrorEventArgs(ex))
            End Try
            RaiseEvent RenderingComplete(Me, New RenderingCompleteEventArgs())
        End Sub

        ''' <summary>
        ''' Rendering runs to its end inside RefreshReport on the caller's thread, so no rendering is
        ''' ever running when this is called: there is nothing to stop or to wait for.
        ''' </summary>
        Public Sub CancelRendering(ByVal millisecondsTimeout As Integer)
        End Sub

        ''' <summary>Raises Print; unless a handler cancels it, opens the print dialog and prints the pages.</summary>
        Public Function PrintDialog() As DialogResult
            Dim e As New CancelEventArgs()
            RaiseEvent Print(Me, e)
            If e.Cancel Then Return DialogResult.Cancel
            Using document As New PrintDocument(), dialog As New System.Windows.Forms.PrintDialog(), font As New Font(FontFamily.GenericMonospace, BaseFontSize)
                dialog.Document = document
                Dim result As DialogResult = dialog.ShowDialog(Me)
                If result = DialogResult.OK AndAlso _pages.Count > 0 Then
                    Dim page As Integer = 0
                    document.DefaultPageSettings.Margins = _localReport.GetDefaultPageSettings().Margins
                    AddHandler document.PrintPage, Sub(sender As Object, pe As PrintPageEventArgs)
                                                       pe.Graphics.DrawString(_pages(page), font, Brushes.Black, pe.MarginBounds)
                                                       page += 1
                                                       pe.HasMorePages = page < _pages.Count
                                                   End Sub
                    document.Print()
                End If
                Return result
            End Using
        End Function

        ''' <summary>Goes to the first page from startPage on whose text holds the text; 0 when none does.</summary>
        Public Function Find(ByVal searchText As String, ByVal startPage As Integer) As Integer
            _findText = searchText
            _findPage = 0
            For page As Integer = Math.Max(1, startPage) To _pages.Count
                Dim at As Integer = _pages(page - 1).IndexOf(searchText, StringComparison.CurrentCultureIgnoreCase)
                If at >= 0 Then
                    _findPage = page
                    CurrentPage = page
                    _view.Select(_pageStarts(page - 1) + at, searchText.Length)
                    Exit For
                End If
            Next
            Return _findPage
        End Function

        ''' <summary>The next page after the last match that holds the text; 0 when none does.</summary>
        Public Function FindNext() As Integer
            If _findPage = 0 Then Return 0
            Return Find(_findText, _findPage + 1)
        End Function

        Private Sub RefreshButton_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim refresh As New CancelEventArgs()
            RaiseEvent ReportRefresh(Me, refresh)
            If Not refresh.Cancel Then RefreshReport()
        End Sub

        ''' <summary>Normal mode runs the pages on with a blank line between; print layout rules off each page.</summary>
        Private Sub ShowPages()
            Dim sb As New StringBuilder()
            _pageStarts = New List(Of Integer)
            For page As Integer = 1 To _pages.Count
                If _displayMode = DisplayMode.PrintLayout Then
                    sb.Append(New String("-"c, 20)).Append(" Page ").Append(page).Append(" of ").Append(_pages.Count).Append(" ").Append(New String("-"c, 20)).Append(vbCrLf)
                ElseIf page > 1 Then
                    sb.Append(vbCrLf)
                End If
                _pageStarts.Add(sb.Length)
                sb.Append(_pages(page - 1))
            Next
            _view.Text = sb.ToString()
            ApplyZoom()
            CurrentPage = _currentPage
        End Sub

        ''' <summary>Percent scales the text; whole page and page width fit the widest line (whole page also a page's lines).</summary>
        Private Sub ApplyZoom()
            Dim size As Single = BaseFontSize * _zoomPercent / 100.0F
            If _zoomMode <> ZoomMode.Percent AndAlso _view.Lines.Length > 0 Then
                ' Glyph widths snap to whole pixels, so sizes are tried from large to small until the text fits.
                Dim widest As New String("W"c, _view.Lines.Max(Function(l) l.Length))
                Dim pageLines As Integer = If(_zoomMode = ZoomMode.FullPage AndAlso _pages.Count > 0, _pages(0).Split(New String() {vbCrLf}, StringSplitOptions.None).Length, 0)
                Dim width As Integer = _view.ClientSize.Width - SystemInformation.VerticalScrollBarWidth
                size = 48
                Using g As Graphics = _view.CreateGraphics()
                    Do While size > 1
                        Using probe As New Font(FontFamily.GenericMonospace, size)
                            If g.MeasureString(widest, probe).Width <= width AndAlso probe.Height * pageLines <= _view.ClientSize.Height Then Exit Do
                        End Using
                        size -= 0.5F
                    Loop
                End Using
            End If
            _view.Font = New Font(FontFamily.GenericMonospace, Math.Max(1.0F, size))
            ' A new font may shrink the text box to one line's height; laying out again docks it back.
            PerformLayout()
        End Sub

    End Class

End Namespace
