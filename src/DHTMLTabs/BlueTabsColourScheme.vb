Namespace DHTMLTabs
    ''' <summary>
    ''' The default look of Tabs: blue tab headers over a white pane. Panes are switched by class
    ''' alone, so DisabledTab hides a pane and ActiveTab shows one.
    ''' </summary>
    Public Class BlueTabsColourScheme
        Implements ITabColourScheme

        ''' <summary>
        ''' Left edge cell of an inactive tab header: a 3px strip with top and left borders. The
        ''' dark bottom border draws the line under the inactive tabs. Entries go in through
        ''' NameValueCollection.Add, so a property name given twice would join both values with a
        ''' comma instead of replacing the first.
        ''' </summary>
        Public Property OpenTab As New AdvancedStyle From {
            {"background-color", "#c6d7f7"}, {"border-top", "1px solid #6b8fd6"},
            {"border-left", "1px solid #6b8fd6"}, {"border-bottom", "1px solid #003399"},
            {"width", "3px"}} Implements ITabColourScheme.OpenTab
        ''' <summary>
        ''' Caption cell of an inactive tab. The padding keeps the text off the borders, and nowrap
        ''' stops a caption of several words from wrapping inside its cell.
        ''' </summary>
        Public Property MiddleTab As New AdvancedStyle From {
            {"background-color", "#c6d7f7"}, {"border-top", "1px solid #6b8fd6"},
            {"border-bottom", "1px solid #003399"}, {"padding", "2px 6px"},
            {"white-space", "nowrap"}} Implements ITabColourScheme.MiddleTab
        ''' <summary>
        ''' Right edge cell of an inactive tab, mirroring OpenTab with a right border instead of a
        ''' left one.
        ''' </summary>
        Public Property CloseTab As New AdvancedStyle From {
            {"background-color", "#c6d7f7"}, {"border-top", "1px solid #6b8fd6"},
            {"border-right", "1px solid #6b8fd6"}, {"border-bottom", "1px solid #003399"},
            {"width", "3px"}} Implements ITabColourScheme.CloseTab
        ''' <summary>
        ''' The active header has a white background and a white bottom border, so it joins the
        ''' white MainTab pane below without a line between them. Its 2px top border marks it as
        ''' selected.
        ''' </summary>
        Public Property ActiveOpenTab As New AdvancedStyle From {
            {"background-color", "#ffffff"}, {"border-top", "2px solid #003399"},
            {"border-left", "1px solid #003399"}, {"border-bottom", "1px solid #ffffff"},
            {"width", "3px"}} Implements ITabColourScheme.ActiveOpenTab
        ''' <summary>
        ''' Caption cell of the active tab. Its padding and nowrap match MiddleTab, so the tab keeps
        ''' the same size when it is selected.
        ''' </summary>
        Public Property ActiveMiddleTab As New AdvancedStyle From {
            {"background-color", "#ffffff"}, {"border-top", "2px solid #003399"},
            {"border-bottom", "1px solid #ffffff"}, {"padding", "2px 6px"},
            {"white-space", "nowrap"}} Implements ITabColourScheme.ActiveMiddleTab
        Public Property ActiveCloseTab As New AdvancedStyle From {
            {"background-color", "#ffffff"}, {"border-top", "2px solid #003399"},
            {"border-right", "1px solid #003399"}, {"border-bottom", "1px solid #ffffff"},
            {"width", "3px"}} Implements ITabColourScheme.ActiveCloseTab
        ''' <summary>
        ''' Gap between neighbouring tabs. It carries only the bottom border, so the baseline runs
        ''' on between them.
        ''' </summary>
        Public Property Spacer As New AdvancedStyle From {
            {"border-bottom", "1px solid #003399"}, {"width", "2px"}} Implements ITabColourScheme.Spacer
        ''' <summary>
        ''' Fills the rest of the header row with width 100%, carrying the baseline out to the right
        ''' edge.
        ''' </summary>
        Public Property Closer As New AdvancedStyle From {
            {"border-bottom", "1px solid #003399"}, {"width", "100%"}} Implements ITabColourScheme.Closer
        ''' <summary>
        ''' The pane box has no top border because the header cells' bottom borders already draw
        ''' that edge; the active tab's white bottom leaves a gap in it.
        ''' </summary>
        Public Property MainTab As New AdvancedStyle From {
            {"background-color", "#ffffff"}, {"border", "1px solid #003399"},
            {"border-top", "none"}, {"padding", "8px"}} Implements ITabColourScheme.MainTab
        Public Property TabLink As New AdvancedStyle From {
            {"color", "#3366cc"}, {"font", "11px Verdana, Arial, sans-serif"},
            {"text-decoration", "none"}, {"cursor", "pointer"}} Implements ITabColourScheme.TabLink
        ''' <summary>
        ''' Holds only what changes on hover. Font and cursor still come from the .TabLink rule,
        ''' which applies to the same element.
        ''' </summary>
        Public Property TabLink_Hover As New AdvancedStyle From {
            {"color", "#003399"}, {"text-decoration", "underline"}} Implements ITabColourScheme.TabLink_Hover
        Public Property ActiveTabLink As New AdvancedStyle From {
            {"color", "#003399"}, {"font", "bold 11px Verdana, Arial, sans-serif"},
            {"text-decoration", "none"}, {"cursor", "pointer"}} Implements ITabColourScheme.ActiveTabLink
        Public Property ActiveTabLink_Hover As New AdvancedStyle From {
            {"color", "#000066"}} Implements ITabColourScheme.ActiveTabLink_Hover
        ''' <summary>
        ''' Content panes are shown and hidden only by swapping between ActiveTab and DisabledTab,
        ''' so these two must stay display block and display none.
        ''' </summary>
        Public Property ActiveTab As New AdvancedStyle From {
            {"display", "block"}} Implements ITabColourScheme.ActiveTab
        Public Property DisabledTab As New AdvancedStyle From {
            {"display", "none"}} Implements ITabColourScheme.DisabledTab

        ''' <summary>
        ''' One rule per property, named after it. The _Hover properties give the :hover rules of
        ''' the link classes.
        ''' </summary>
        Public Function GetInlineStyleSheet() As String Implements ITabColourScheme.GetInlineStyleSheet
            ' Every property is read when this is called, so any style replaced or edited before
            ' then appears in the sheet. A style with no entries still gives a rule with an empty
            ' body.
            Return "<style type=""text/css"">" & vbCrLf & _
                Rule(".OpenTab", OpenTab) & Rule(".MiddleTab", MiddleTab) & Rule(".CloseTab", CloseTab) & _
                Rule(".ActiveOpenTab", ActiveOpenTab) & Rule(".ActiveMiddleTab", ActiveMiddleTab) & _
                Rule(".ActiveCloseTab", ActiveCloseTab) & Rule(".Spacer", Spacer) & Rule(".Closer", Closer) & _
                Rule(".MainTab", MainTab) & Rule(".TabLink", TabLink) & Rule(".TabLink:hover", TabLink_Hover) & _
                Rule(".ActiveTabLink", ActiveTabLink) & Rule(".ActiveTabLink:hover", ActiveTabLink_Hover) & _
                Rule(".ActiveTab", ActiveTab) & Rule(".DisabledTab", DisabledTab) & _
                "</style>" & vbCrLf
        End Function

        ''' <summary>
        ''' For example, Rule(".DisabledTab", DisabledTab) gives four spaces, then ".DisabledTab {
        ''' display: none; }", then CRLF. The closing brace sits right after AdvancedStyle's
        ''' trailing "; ".
        ''' </summary>
        Private Function Rule(ByVal Selector As String, ByVal Style As AdvancedStyle) As String
            Return "    " & Selector & " { " & Style.ToString & "}" & vbCrLf
        End Function
    End Class
End Namespace
