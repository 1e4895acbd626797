''' <summary>
''' The closure and adjustment report window: the report as text (the view that shows it) and as
''' HTML in WebBrowser1.
''' </summary>
Public Class TraverseReports
    Inherits System.Windows.Forms.Form

    Public gTraverse As Traverse
    Friend WithEvents ReportTabs As TabControl
    Friend WithEvents TextPage As TabPage
    Friend WithEvents HtmlPage As TabPage
    Friend WithEvents TxtOutput As TextBox
    Friend WithEvents WebBrowser1 As WebBrowser

    Public Sub New()
        ReportTabs = New TabControl With {.Dock = DockStyle.Fill}
        TextPage = New TabPage("Text")
        HtmlPage = New TabPage("HTML")
        ' A fixed-width font, no word wrap and both scroll bars keep the report's padded columns
        ' lined up. The box is read-only, so the report can be selected and copied but not edited.
        TxtOutput = New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False,
                                      .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9.0F)}
        WebBrowser1 = New WebBrowser With {.Dock = DockStyle.Fill}
        TextPage.Controls.Add(TxtOutput)
        HtmlPage.Controls.Add(WebBrowser1)
        ReportTabs.TabPages.Add(TextPage)
        ReportTabs.TabPages.Add(HtmlPage)
        Controls.Add(ReportTabs)
        Text = My.Resources.AECCTRT_STR_TRAVERSE_TOOL
        ClientSize = New Size(760, 480)
    End Sub

    ''' <summary>
    ''' Replaces the whole text rather than appending to it, so each call shows exactly one report.
    ''' </summary>
    Public Sub SetTxtOutput(ByVal sText As String)
        TxtOutput.Text = sText
    End Sub
End Class
