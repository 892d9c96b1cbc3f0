' Colour scheme contract for Tabs: one AdvancedStyle per style, most of them named after the CSS
' classes Tabs writes on its cells. GetInlineStyleSheet supplies the text Tabs places in the page
' when no external stylesheet is set.
Namespace DHTMLTabs
    Public Interface ITabColourScheme

        'Style Definitions
        Property OpenTab() As AdvancedStyle
        Property MainTab() As AdvancedStyle
        Property Closer() As AdvancedStyle
        Property TabLink() As AdvancedStyle
        Property Spacer() As AdvancedStyle
        Property ActiveTabLink_Hover() As AdvancedStyle
        Property ActiveTabLink() As AdvancedStyle
        Property ActiveCloseTab() As AdvancedStyle
        Property ActiveTab() As AdvancedStyle
        Property ActiveMiddleTab() As AdvancedStyle
        Property DisabledTab() As AdvancedStyle
        Property ActiveOpenTab() As AdvancedStyle
        Property MiddleTab() As AdvancedStyle
        Property CloseTab() As AdvancedStyle
        Property TabLink_Hover() As AdvancedStyle

        ''' <summary>
        ''' Tabs registers the returned text as it is, so it should carry its own style tags.
        ''' </summary>
        Function GetInlineStyleSheet() As String
    End Interface
End Namespace
