Namespace DHTMLMenu
    ''' <summary>
    ''' One AdvancedStyle per styled dropdown element. GetInlineStyleSheet supplies the sheet text.
    ''' </summary>
    Public Interface IDropDownColourScheme
        ''' <summary>
        ''' Each hover style (TableHeaderLink_MouseOver, TableHeader_MouseOver, MenuItem_MouseOver)
        ''' is its own property, set apart from its base style.
        ''' </summary>
        Property TableHeaderLink_MouseOver() As AdvancedStyle
        Property TableHeader() As AdvancedStyle
        Property SubMenuHeader() As AdvancedStyle
        Property TableHeader_MouseOver() As AdvancedStyle
        Property MenuHref() As AdvancedStyle
        Property TableHeaderLink() As AdvancedStyle
        Property MenuItem_MouseOver() As AdvancedStyle
        Property MenuItem() As AdvancedStyle
        Property DropDown() As AdvancedStyle
        ''' <summary>
        ''' Nothing here ties the returned text to the style properties above; that link is left to
        ''' each implementation.
        ''' </summary>
        Function GetInlineStyleSheet() As String
    End Interface
End Namespace
