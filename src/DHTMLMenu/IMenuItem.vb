' Menu entry contract: a label, a URL and an optional submenu.
Namespace DHTMLMenu
    Public Interface IMenuItem
        Property Label() As String
        Property URL() As String
        Property SubMenu() As SubMenu
        Function HasSubMenu() As Boolean
    End Interface
End Namespace
