Imports System.Collections.Specialized
Imports System.Text.RegularExpressions
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports RalleRia.DHTMLTabs
Imports Xunit

''' <summary>
''' Renders Tabs controls in TestPage and checks the markup, the script blocks and hidden fields
''' they register, the postback handling, and the client script run in Jint against a fake document.
''' </summary>
Public Class TabsTests

    ''' <summary>
    ''' A subclass of TabPage. The markup test shows that one parsed as a child is not kept as a
    ''' page.
    ''' </summary>
    Private Class DerivedTabPage
        Inherits TabPage
    End Class

    ''' <summary>
    ''' Tabs built in code, as the doc comment on Tabs shows: one TabPage per caption, each
    ''' holding a Label.
    ''' </summary>
    Private Function NewTabs(ByVal ID As String, ByVal ParamArray Captions() As String) As Tabs
        ' ID may be Nothing, as one test passes, and the control still renders.
        Dim TabControl As New Tabs
        TabControl.ID = ID
        Dim Caption As String
        For Each Caption In Captions
            Dim Pane As New TabPage(Caption)
            Pane.Controls.Add(New Label With {.Text = Caption & " content"})
            TabControl.TabPages.Add(Pane)
        Next
        Return TabControl
    End Function

    <Fact>
    Public Sub MarkupKeepsOnlyTabPagesAndRendersOnePanePerPage()
        Dim TabControl As New Tabs
        TabControl.ID = "Tabs1"
        ' Feeds children the way the page parser does. The whitespace literal, the Label and the
        ' DerivedTabPage are all dropped, leaving the two plain TabPages.
        Dim Parser As IParserAccessor = TabControl
        Parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        Parser.AddParsedSubObject(New TabPage With {.Caption = "First"})
        Parser.AddParsedSubObject(New Label With {.Text = "stray"})
        Parser.AddParsedSubObject(New DerivedTabPage)
        Parser.AddParsedSubObject(New TabPage("Second"))

        Dim Html As String = New TestPage().Serve(TabControl)

        Assert.Equal(2, TabControl.TabPages.Count)
        ' Each tab's link calls showTab with its index on a script object named from the control's
        ' ID.
        Assert.Contains("<a class=""TabLink"" onclick=""JavaScript: __RalleRia_TabControlTabs1.showTab(1);"">Second</a>", Html)
        ' The pane's colspan grows by four per tab: 9 for two pages, 13 for three, which is 4n +
        ' 1.
        Assert.Contains("<td class=""MainTab"" colspan=""9"">", Html)
        ' With no SelectedTabIndex set, the first pane is the active one and the others are
        ' disabled.
        Assert.Contains("<div id=""RalleRia_TabControlTabs1_Content_0"" class=""ActiveTab"">", Html)
        Assert.Contains("<div id=""RalleRia_TabControlTabs1_Content_1"" class=""DisabledTab"">", Html)
        Assert.DoesNotContain("stray", Html)
    End Sub

    <Fact>
    Public Sub TabsBuiltInCodeShowTheSelectedPaneWithItsControls()
        Dim Page As New TestPage
        Dim TabControl As Tabs = NewTabs("Tabs1", "SubMenu", "Flyoutmenu", "Dropdown")
        TabControl.SelectedTabIndex = 2
        Dim Unnamed As Tabs = NewTabs(Nothing, "One", "Two")
        Unnamed.SelectedTabIndex = 1

        Dim Html As String = Page.Serve(TabControl, Unnamed)

        Assert.Contains("<td class=""MainTab"" colspan=""13"">", Html)
        ' Header cell ids follow _TabHeader_{tab}_{cell}; cell 1 of the selected tab 2 gets the
        ' active middle class.
        Assert.Contains("class=""ActiveMiddleTab"" id=""RalleRia_TabControlTabs1_TabHeader_2_1""", Html)
        Assert.Contains("class=""ActiveTab""><span><span>Dropdown content</span>", Html)
        Assert.Contains("class=""DisabledTab""><span><span>SubMenu content</span>", Html)
        ' The selected index is registered as a hidden field named after the control's ID.
        Assert.Equal("2", Page.HiddenFields("Tabs1"))
        Assert.Contains("class=""ActiveTab""><span><span>Two content</span>", Html)
    End Sub

    <Fact>
    Public Sub NoTabPagesGivesThePlaceholderTable()
        Dim Page As New TestPage

        ' Zero pages gives a fixed placeholder table and registers no hidden field.
        Assert.Equal("<table><tr><td>Torvodor Tabs</td></tr></table>", Page.Serve(NewTabs("Tabs1")))
        Assert.Empty(Page.HiddenFields)
    End Sub

    <Fact>
    Public Sub BlueSchemeHasARuleForEveryClassTabsWritesAndExternalSheetReplacesIt()
        Dim Page As New TestPage
        Dim External As Tabs = NewTabs("Tabs2", "One")
        External.ExternalStyleSheet = "tabs.css"

        Dim Html As String = Page.Serve(NewTabs("Tabs1", "One", "Two"), External)

        Dim Sheet As String = Page.ScriptBlocks("RalleRia_TabControlTabs1_ColourScheme")
        Assert.StartsWith("<style type=""text/css"">", Sheet)
        ' Seeded with classes that never appear in the first markup: ActiveTabLink is set only by
        ' script, and the hover rules have no class attribute of their own.
        Dim Classes As New List(Of String) From {"ActiveTabLink", "TabLink:hover", "ActiveTabLink:hover"}
        Dim Found As Match
        ' Every class written into the markup must have a rule in the inline sheet.
        For Each Found In Regex.Matches(Html, "class=""(\w+)""")
            Classes.Add(Found.Groups(1).Value)
        Next
        Dim ClassName As String
        For Each ClassName In Classes
            Assert.Contains("." & ClassName & " { ", Sheet)
        Next
        Assert.Contains(".DisabledTab { display: none; }", Sheet)
        ' An external sheet replaces the inline one under the same per-control key with a single
        ' link tag.
        Assert.Equal("<link href='tabs.css' rel='stylesheet' type='text/css'/>" & vbCrLf, _
            Page.ScriptBlocks("RalleRia_TabControlTabs2_ColourScheme"))
    End Sub

    ''' <summary>
    ''' The browser's document as far as the tab script uses it. It hands out an element for any
    ''' id and keeps it, so a test sees which ids the script touched.
    ''' </summary>
    Public Class FakeDocument
        ''' <summary>
        ''' Every lookup adds its id here, so the count and keys show exactly which elements the
        ''' script touched.
        ''' </summary>
        Public ReadOnly Elements As New Dictionary(Of String, FakeElement)

        Public Function getElementById(ByVal Id As String) As FakeElement
            If Not Elements.ContainsKey(Id) Then Elements(Id) = New FakeElement
            Return Elements(Id)
        End Function

        Public Function getElementsByName(ByVal Name As String) As FakeElement()
            ' The element is stored under "name:" plus the name, which keeps it apart from ids in
            ' the same dictionary.
            Return New FakeElement() {getElementById("name:" & Name)}
        End Function
    End Class

    Public Class FakeElement
        Public Property className As String = ""
        Public Property value As Object
        ''' <summary>
        ''' The same one-slot array is handed back on every call and filled on first use, so a
        ''' className the script sets on the link can be read through Link(0).
        ''' </summary>
        Public ReadOnly Link As FakeElement() = {Nothing}

        Public Function getElementsByTagName(ByVal TagName As String) As FakeElement()
            If Link(0) Is Nothing Then Link(0) = New FakeElement
            Return Link
        End Function
    End Class

    <Fact>
    Public Sub ClientScriptSwitchesOnlyItsOwnTabsAndWritesTheHiddenField()
        Dim Page As New TestPage
        Dim Html As String = Page.Serve(NewTabs("TabsA", "One", "Two"), NewTabs("TabsB", "One", "Two", "Three"))
        Dim Document As New FakeDocument
        ' The script blocks run in Jint with document bound to the fake, so the real client code
        ' runs without a browser.
        Dim Engine As New Jint.Engine
        Engine.SetValue("document", Document)
        Dim Key As String
        ' Runs the shared block first, then one block per control. The regex strips the script tag
        ' and comment wrappers so Jint gets plain JavaScript.
        For Each Key In New String() {"RalleRia_Tabs", "__RalleRia_TabControlTabsA", "__RalleRia_TabControlTabsB"}
            Assert.StartsWith("<script language=""JavaScript""><!--", Page.ScriptBlocks(Key))
            Assert.DoesNotContain("##", Page.ScriptBlocks(Key))
            Engine.Execute(Regex.Replace(Page.ScriptBlocks(Key), "<script[^>]*><!--|//--></script>", ""))
        Next

        ' Runs the exact onclick call from TabsB's third tab link in the rendered markup.
        Engine.Execute(Regex.Match(Html, "__RalleRia_TabControlTabsB\.showTab\(2\);").Value)

        ' Tabs 0 and 1 get the plain header classes and tab 2 the Active ones; pane 0 is hidden
        ' and pane 2 shown.
        Dim Expected As New Dictionary(Of String, String) From {
            {"_TabHeader_0_0", "OpenTab"}, {"_TabHeader_1_1", "MiddleTab"}, {"_TabHeader_1_2", "CloseTab"},
            {"_TabHeader_2_0", "ActiveOpenTab"}, {"_TabHeader_2_1", "ActiveMiddleTab"}, {"_TabHeader_2_2", "ActiveCloseTab"},
            {"_Content_0", "DisabledTab"}, {"_Content_2", "ActiveTab"}}
        Dim Id As String
        For Each Id In Expected.Keys
            Assert.Equal(Expected(Id), Document.Elements("RalleRia_TabControlTabsB" & Id).className)
        Next
        Assert.Equal("TabLink", Document.Elements("RalleRia_TabControlTabsB_TabHeader_1_1").Link(0).className)
        Assert.Equal("ActiveTabLink", Document.Elements("RalleRia_TabControlTabsB_TabHeader_2_1").Link(0).className)
        Assert.Equal("2", Convert.ToString(Document.Elements("name:TabsB").value))
        Assert.True(Page.HiddenFields.ContainsKey("TabsB"))
        ' Three tabs, each with three header cells and one content pane, give 12 ids, plus the one
        ' hidden field element. Links fetched by tag name are not counted.
        Assert.Equal(3 * 4 + 1, Document.Elements.Count)
        For Each Id In Document.Elements.Keys
            If Not Id.StartsWith("name:") Then Assert.Contains("id=""" & Id & """", Html)
            ' Switching TabsB must touch none of TabsA's elements.
            Assert.DoesNotContain("TabsA", Id)
        Next
    End Sub

    <Fact>
    Public Sub PostbackStoresTheChosenTabAndRaisesSelectedTabChanged()
        Dim TabControl As Tabs = NewTabs("Tabs1", "One", "Two", "Three")
        Dim Raised As Integer = 0
        AddHandler TabControl.SelectedTabChanged, Sub(sender, e) Raised += 1

        ' A query carrying __VIEWSTATE makes this a postback, with Tabs1=2 as the posted
        ' selection.
        Dim Html As String = New TestPage().Serve("__VIEWSTATE=&Tabs1=2", TabControl)

        ' The event fires once, because the posted 2 differs from the default index.
        Assert.Equal(1, Raised)
        Assert.Equal(2, TabControl.SelectedTabIndex)
        Assert.Contains("<div id=""RalleRia_TabControlTabs1_Content_2"" class=""ActiveTab"">", Html)
    End Sub

    <Fact>
    Public Sub SameMissingOrNonNumericIndexReportsNoChangeAndKeepsTheIndex()
        Dim TabControl As Tabs = NewTabs("Tabs1", "One", "Two", "Three")
        TabControl.SelectedTabIndex = 2
        Dim Handler As IPostBackDataHandler = TabControl

        ' The posted value is the same as the current index, not a number, or missing: each
        ' returns False, and the index stays 2.
        Assert.False(Handler.LoadPostData("Tabs1", New NameValueCollection From {{"Tabs1", "2"}}))
        Assert.False(Handler.LoadPostData("Tabs1", New NameValueCollection From {{"Tabs1", "two"}}))
        Assert.False(Handler.LoadPostData("Tabs1", New NameValueCollection))
        Assert.Equal(2, TabControl.SelectedTabIndex)
    End Sub

End Class
