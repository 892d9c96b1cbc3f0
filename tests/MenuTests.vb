Imports RalleRia.DHTMLMenu
Imports Xunit

''' <summary>
''' Checks that Menu, SubMenu and MenuItem build a nested menu and that a menu can be walked both by
''' For Each and by its own cursor.
''' </summary>
Public Class MenuTests

    ''' <summary>
    ''' Main holds Home (a link), Products (a submenu) and Contact (a link). Products holds Bars and
    ''' then Archive, a submenu with one link, Old, so the menu nests two levels deep.
    ''' </summary>
    Private Function BuildMenu() As Menu
        Dim Products As New SubMenu
        Products.Name = "Products"
        Products.AddMenuItem("/bars.aspx", "Bars")
        Dim Archive As New SubMenu
        Archive.AddMenuItem("/old.aspx", "Old")
        ' Archive becomes Products' second entry, which is why it is reached through MenuItems(1)
        ' below.
        Products.AddSubMenu("Archive", Archive)

        Dim Main As New Menu("Main")
        Main.AddMenuItem("/default.aspx", "Home")
        Main.AddSubMenu("Products", Products)
        Main.AddMenuItem("/contact.aspx", "Contact")
        Return Main
    End Function

    <Fact>
    Public Sub MenuHoldsItemsAndNestedSubMenus()
        Dim Main As Menu = BuildMenu()

        Dim Home As IMenuItem = Main.MenuItems(0)
        Assert.Equal("Home", Home.Label)
        Assert.Equal("/default.aspx", Home.URL)
        Assert.False(Home.HasSubMenu)

        Dim Products As IMenuItem = Main.MenuItems(1)
        Assert.True(Products.HasSubMenu)
        Assert.Equal("Products", Products.SubMenu.Name)
        Assert.Equal("Bars", Products.SubMenu.MenuItems(0).Label)
        ' Walks Main, then item 1 (Products), then its item 1 (Archive), then its item 0 (Old),
        ' whose URL is /old.aspx.
        Assert.Equal("/old.aspx", Products.SubMenu.MenuItems(1).SubMenu.MenuItems(0).URL)

        ' The typed collections hand back the very object that was added, not a copy.
        Dim Menus As New MenuCollection
        Menus.Add(Main)
        Dim SubMenus As New SubMenuCollection
        SubMenus.Add(Products.SubMenu)
        Assert.Same(Main, Menus(0))
        Assert.Equal("Products", SubMenus(0).Name)
    End Sub

    <Fact>
    Public Sub ForEachAndTheMenusOwnCursorWalkTheItemsApart()
        Dim Main As Menu = BuildMenu()
        Dim Labels As New List(Of String)
        Dim Item As MenuItem
        For Each Item In Main
            Labels.Add(Item.Label)
        Next
        Assert.Equal(New String() {"Home", "Products", "Contact"}, Labels)

        Dim Walked As New List(Of String)
        ' Walked equals Labels only if the For Each above left the menu's own cursor before the
        ' first item.
        While Main.MoveNext()
            Walked.Add(CType(Main.Current, MenuItem).Label)
        End While
        Assert.Equal(Labels, Walked)
        ' After the last item MoveNext returns False, but Index stays on the last item (2) rather
        ' than moving past it.
        Assert.Equal(2, Main.Index)
        ' Setting Index moves the cursor directly, and Current follows it.
        Main.Index = 1
        Assert.Equal("Products", CType(Main.Current, MenuItem).Label)
        ' Reset puts the cursor back before the first item, so the next MoveNext lands on Home.
        Main.Reset()
        Assert.True(Main.MoveNext())
        Assert.Equal("Home", CType(Main.Current, MenuItem).Label)
    End Sub

    <Fact>
    Public Sub CurrentOnAnEmptyMenuThrows()
        ' On an empty menu MoveNext is False, and Current throws instead of returning Nothing.
        Dim Empty As New Menu
        Assert.False(Empty.MoveNext())
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() Empty.Current)
    End Sub

End Class
