Imports Microsoft.Reporting.WinForms

''' <summary>
''' Supplies the report viewer's on-screen texts. Every text except the progress message returns
''' the same question mark, so a label is changed by editing its own getter; there is no shared
''' lookup or resource file behind them.
''' </summary>
Class CustomReportViewerMessages
    Implements IReportViewerMessages

#Region "Private and Public members"

    ''' <summary>
    ''' The viewer reads these texts through the interface, so each getter must keep its
    ''' Implements clause. Returning Nothing instead of a string lets the viewer fall back to
    ''' its built-in text for that item.
    ''' </summary>
    Public ReadOnly Property BackButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.BackButtonToolTip
        Get
            ' Read straight from the literal on every call, since no field caches it, so a new
            ' string here shows the next time the viewer asks for this tooltip.
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' The toolbar button and the menu entry for the same back action read separate properties, so
    ''' changing BackButtonToolTip alone leaves this entry still showing "?".
    ''' </summary>
    Public ReadOnly Property BackMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.BackMenuItemText
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Being its own property, the credentials link can be reworded without touching UserNamePrompt
    ''' or PasswordPrompt, which keep returning "?" on their own.
    ''' </summary>
    Public ReadOnly Property ChangeCredentialsText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ChangeCredentialsText
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Holds only the hover text for the page box; the page numbers typed into it do not pass
    ''' through this class.
    ''' </summary>
    Public ReadOnly Property CurrentPageTextBoxToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.CurrentPageTextBoxToolTip
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' The document map button and its menu entry below are separate properties, so keeping the
    ''' wording consistent means editing both getters.
    ''' </summary>
    Public ReadOnly Property DocumentMapButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.DocumentMapButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property DocumentMapMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.DocumentMapMenuItemText
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Export has a tooltip here and a menu text right after it; each returns its own literal, so
    ''' they can differ.
    ''' </summary>
    Public ReadOnly Property ExportButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ExportButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Matching ExportButtonToolTip by hand is needed, because neither getter reads the other's
    ''' value.
    ''' </summary>
    Public ReadOnly Property ExportMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ExportMenuItemText
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Returns the same "?" as TrueValueText, so wherever both texts appear together they look
    ''' identical until at least one of them is changed.
    ''' </summary>
    Public ReadOnly Property FalseValueText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.FalseValueText
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' FindButtonText and FindNextButtonText give the same string, so two find buttons using them
    ''' would carry the same label.
    ''' </summary>
    Public ReadOnly Property FindButtonText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.FindButtonText
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Kept apart from FindButtonText so the hover text can say more than the short caption on the
    ''' button.
    ''' </summary>
    Public ReadOnly Property FindButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.FindButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Must differ from FindButtonText for the two search actions to be told apart, as both
    ''' currently return "?".
    ''' </summary>
    Public ReadOnly Property FindNextButtonText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.FindNextButtonText
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property FindNextButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.FindNextButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' The four page-navigation tooltips (first, previous, next, last) each return their own
    ''' literal, so renaming them needs four separate edits.
    ''' </summary>
    Public ReadOnly Property FirstPageButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.FirstPageButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property LastPageButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.LastPageButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property NextPageButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.NextPageButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' NoMoreMatches and TextNotFound both return "?", so the two search results read the same to
    ''' the user.
    ''' </summary>
    Public ReadOnly Property NoMoreMatches() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.NoMoreMatches
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' The null checkbox caption and its tooltip are independent; the caption is the short label,
    ''' the tooltip the longer hover text.
    ''' </summary>
    Public ReadOnly Property NullCheckBoxText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.NullCheckBoxText
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property NullCheckBoxToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.NullCheckBoxToolTip
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Gives the same "?" as TrueValueText and FalseValueText, so the three values cannot be told
    ''' apart in text until these getters differ.
    ''' </summary>
    Public ReadOnly Property NullValueText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.NullValueText
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' The viewer builds its page counter from this text, so whatever is returned here replaces
    ''' the word between the current page and the total.
    ''' </summary>
    Public ReadOnly Property PageOf() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PageOf
        Get
            ' With page 3 of 12 the counter reads "3 ? 12"; a replacement should be one short
            ' word, because the numbers on each side come from the viewer, not from here.
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Page setup, like print and print layout, has one tooltip and one menu text, each a separate
    ''' getter returning its own literal.
    ''' </summary>
    Public ReadOnly Property PageSetupButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PageSetupButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property PageSetupMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PageSetupMenuItemText
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Only the tooltip of the parameter area toggle is supplied here; the parameter prompts
    ''' themselves come from the report, not from this class.
    ''' </summary>
    Public ReadOnly Property ParameterAreaButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ParameterAreaButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' UserNamePrompt and PasswordPrompt both return "?", so two prompts shown one above the other
    ''' would carry identical labels.
    ''' </summary>
    Public ReadOnly Property PasswordPrompt() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PasswordPrompt
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property PreviousPageButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PreviousPageButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' The print button tooltip and PrintMenuItemText are read separately, so both must be edited
    ''' to rename printing everywhere.
    ''' </summary>
    Public ReadOnly Property PrintButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PrintButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' PrintLayoutButtonToolTip and PrintLayoutMenuItemText follow the same button-and-menu pairing
    ''' as print and export.
    ''' </summary>
    Public ReadOnly Property PrintLayoutButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PrintLayoutButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property PrintLayoutMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PrintLayoutMenuItemText
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property PrintMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PrintMenuItemText
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' This is the only text with real wording. It is shown while the report is being rendered,
    ''' and it is the one place to change the user-facing progress message.
    ''' </summary>
    Public ReadOnly Property ProgressText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ProgressText
        Get
            ' The exclamation mark is part of the literal and is shown as written, since the
            ' getter applies no formatting or culture lookup.
            Return "Report is being generated!"
        End Get
    End Property

    ''' <summary>
    ''' Refresh follows the same tooltip-and-menu pairing; RefreshMenuItemText below must be changed
    ''' alongside it.
    ''' </summary>
    Public ReadOnly Property RefreshButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.RefreshButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property RefreshMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.RefreshMenuItemText
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Holds the hover text of the search box only; the text the user types is not read or kept by
    ''' this class.
    ''' </summary>
    Public ReadOnly Property SearchTextBoxToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.SearchTextBoxToolTip
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' SelectAll and SelectAValue return the same "?", so a list offering "select all" next to a
    ''' "select a value" hint shows the same mark twice.
    ''' </summary>
    Public ReadOnly Property SelectAll() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.SelectAll
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property SelectAValue() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.SelectAValue
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Stop has a tooltip and a menu text of its own, just like refresh, back and export.
    ''' </summary>
    Public ReadOnly Property StopButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.StopButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property StopMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.StopMenuItemText
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Same string as NoMoreMatches, so an empty search and an exhausted one look alike to the
    ''' user.
    ''' </summary>
    Public ReadOnly Property TextNotFound() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.TextNotFound
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' The hover text for the total page count is kept apart from PageOf, which is the word inside
    ''' the counter itself.
    ''' </summary>
    Public ReadOnly Property TotalPagesToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.TotalPagesToolTip
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property TrueValueText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.TrueValueText
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' Pairs with PasswordPrompt; editing one leaves the other returning "?".
    ''' </summary>
    Public ReadOnly Property UserNamePrompt() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.UserNamePrompt
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' The caption and the tooltip of the view report button are independent getters, so both need
    ''' changing to rename the action.
    ''' </summary>
    Public ReadOnly Property ViewReportButtonText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ViewReportButtonText
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property ViewReportButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ViewReportButtonToolTip
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' The zoom control's tooltip and ZoomMenuItemText below are separate, and the two fit choices
    ''' after them have their own getters too.
    ''' </summary>
    Public ReadOnly Property ZoomControlToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ZoomControlToolTip
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property ZoomMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ZoomMenuItemText
        Get
            Return "?"
        End Get
    End Property

    ''' <summary>
    ''' ZoomToPageWidth and ZoomToWholePage both return "?", so the two fit options look the same in
    ''' a list until one of them is changed.
    ''' </summary>
    Public ReadOnly Property ZoomToPageWidth() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ZoomToPageWidth
        Get
            Return "?"
        End Get
    End Property

    Public ReadOnly Property ZoomToWholePage() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ZoomToWholePage
        Get
            Return "?"
        End Get
    End Property

#End Region

End Class
