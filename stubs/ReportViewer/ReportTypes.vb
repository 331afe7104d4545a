' A plain stand-in for the ReportViewer control's assembly (Microsoft.Reporting.WinForms), written for
' this project: the small types its callers name (modes, event arguments, a data source, page settings).
Imports System.Drawing.Printing

Namespace Microsoft.Reporting.WinForms

    Public Enum DisplayMode
        Normal
        PrintLayout
    End Enum

    Public Enum ZoomMode
        FullPage
        PageWidth
        Percent
    End Enum

    ''' <summary>Raised after the viewer moved to another page.</summary>
    Public Class PageNavigationEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Raised when a refresh has finished, whether it showed the report or an error.</summary>
    Public Class RenderingCompleteEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>The text view has no interactive sort, so nothing raises the Sort event.</summary>
    Public Class SortEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Raised after ZoomMode or ZoomPercent changed.</summary>
    Public Class ZoomChangeEventArgs
        Inherits EventArgs
    End Class

    Public Class ReportErrorEventArgs
        Inherits EventArgs

        Private ReadOnly _exception As Exception

        Friend Sub New(ByVal exception As Exception)
            _exception = exception
        End Sub

        ''' <summary>What went wrong while the report was read or rendered.</summary>
        Public ReadOnly Property Exception() As Exception
            Get
                Return _exception
            End Get
        End Property
    End Class

    ''' <summary>Binds a DataTable to the RDL data set of the same name.</summary>
    Public Class ReportDataSource
        Friend ReadOnly Name As String
        Friend ReadOnly Value As DataTable

        Public Sub New(ByVal name As String, ByVal dataSourceValue As DataTable)
            Me.Name = name
            Me.Value = dataSourceValue
        End Sub
    End Class

    ''' <summary>The report's own page: margins and paper size in hundredths of an inch.</summary>
    Public Class ReportPageSettings
        Private ReadOnly _margins As Margins
        Private ReadOnly _paperSize As PaperSize

        Friend Sub New(ByVal margins As Margins, ByVal paperSize As PaperSize)
            _margins = margins
            _paperSize = paperSize
        End Sub

        Public ReadOnly Property Margins() As Margins
            Get
                Return _margins
            End Get
        End Property

        Public ReadOnly Property PaperSize() As PaperSize
            Get
                Return _paperSize
            End Get
        End Property
    End Class

End Namespace
