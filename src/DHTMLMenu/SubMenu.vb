Namespace DHTMLMenu
    ''' <summary>
    ''' A menu hung under a MenuItem through Menu.AddSubMenu. It holds items and submenus of its own.
    ''' </summary>
    Public Class SubMenu
        Inherits Menu
    End Class
End Namespace
