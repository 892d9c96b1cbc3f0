' Renders a tab strip as an HTML table: a header row with four cells per tab plus a closing cell,
' and a body cell holding one div per tab page. The cells and div at SelectedTabIndex get the
' active CSS classes. The selected index lives in view state and travels through a hidden field
' named by UniqueID: Render writes it, LoadPostData reads it back on postback, and
' RaisePostDataChangedEvent raises SelectedTabChanged when it differs. Client behaviour comes from
' script blocks registered in OnPreRender and again in Render: a stylesheet, a shared script read
' from an embedded resource, and a per-instance script object whose showTab each tab link calls.
' Pages arrive from markup through AddParsedSubObject or from code through TabPages.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.ComponentModel
Imports System.Drawing.Design


Namespace DHTMLTabs

    ''' <summary>
    ''' This Class adds Tabs to your Web-Pages.
    ''' Add at RunTime
    ''' </summary>
    ''' <remarks>This example creates three Web-Tabs to your page.
    ''' <code lang="VB">
    ''' Dim TabControl1 As New RalleRia.DHTMLTabs.Tabs
    ''' TabControl1.ColourScheme = New RalleRia.DHTMLTabs.BlueTabsColourScheme
    ''' Dim TabPage1 As New RalleRia.DHTMLTabs.TabPage("SubMenu")
    '''
    ''' Dim lbl As New Label
    ''' lbl.Text = "SubMenu 1 - MenuItem 1"
    ''' TabPage1.Controls.Add(lbl)
    '''
    ''' Dim TabPage2 As New RalleRia.DHTMLTabs.TabPage("Flyoutmenu")
    '''
    ''' Dim lbl1 As New Label
    ''' lbl1.Text = "Flyoutmenu 1 - MenuItem 2"
    ''' TabPage2.Controls.Add(lbl1)
    '''
    ''' Dim TabPage3 As New RalleRia.DHTMLTabs.TabPage("Dropdown")
    '''
    ''' Dim lbl2 As New Label
    ''' lbl2.Text = "Dropdown 1 - MenuItem 3"
    ''' TabPage3.Controls.Add(lbl2)
    '''
    ''' TabControl1.TabPages.Add(TabPage1)
    ''' TabControl1.TabPages.Add(TabPage2)
    ''' TabControl1.TabPages.Add(TabPage3)
    '''
    ''' Page.Controls.Add(TabControl1)
    ''' </code>
    ''' </remarks>
    <DefaultProperty("TabPages"), _
    ToolboxData("<{0}:Tabs runat=server></{0}:Tabs>"), _
    ParseChildren(False)> _
    Public Class Tabs
        Inherits WebControl
        Implements IPostBackDataHandler

        ''' <summary>
        ''' This scheme is used only when ExternalStyleSheet is empty. Setting it to Nothing in that
        ''' case makes RegisterScriptBlocks throw.
        ''' </summary>
        Private _ColourScheme As ITabColourScheme = New BlueTabsColourScheme
        Private _ExternalStyleSheet As String = ""
        ''' <summary>
        ''' Render draws pages from this list, not from Controls. Pages parsed from markup are added
        ''' to both, while pages added in code through TabPages are held only here.
        ''' </summary>
        Private _TabPages As New TabPageCollection

        ''' <summary>
        ''' This runs before view state tracking starts, so the 0 is a default that is not saved. A
        ''' missing entry would also read back as 0 through CInt.
        ''' </summary>
        Public Sub New()
            SelectedTabIndex = 0
        End Sub

        ''' <summary>
        ''' There is no range check. An index outside 0 to Count - 1 renders every tab and content
        ''' div in its inactive class.
        ''' </summary>
        Public Property SelectedTabIndex() As Integer
            Get
                Return (CInt(Me.ViewState("RalleRia_TabControl_SelectedTabIndex")))
            End Get
            Set(ByVal NewValue As Integer)
                Me.ViewState("RalleRia_TabControl_SelectedTabIndex") = NewValue
            End Set
        End Property

#Region "IPostBackDataHandler"

        ''' <summary>
        ''' Returning True makes ASP.NET call RaisePostDataChangedEvent. A missing or non-numeric
        ''' field makes Integer.Parse throw. The catch then keeps the previous index and reports
        ''' no change.
        ''' </summary>
        Public Overridable Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As System.Collections.Specialized.NameValueCollection) As Boolean Implements System.Web.UI.IPostBackDataHandler.LoadPostData
            'Get data from previous roundtrip...
            Dim PreviousTabIndex As Integer = SelectedTabIndex

            Try
                'Get current state...
                SelectedTabIndex = Integer.Parse(postCollection.Item(Me.UniqueID))
                ' The parsed value is kept whether or not it changed. For example, a previous
                ' index of 0 and a posted "2" stores 2 and returns True.
                Return (SelectedTabIndex <> PreviousTabIndex)
            Catch
                Return (False)
            End Try
        End Function

        ''' <summary>
        ''' ASP.NET calls this only after LoadPostData has returned True, once all post data is
        ''' loaded.
        ''' </summary>
        Public Overridable Sub RaisePostDataChangedEvent() Implements System.Web.UI.IPostBackDataHandler.RaisePostDataChangedEvent
            OnSelectedTabChanged(EventArgs.Empty)
        End Sub

        Public Event SelectedTabChanged As EventHandler

        Protected Overridable Sub OnSelectedTabChanged(ByVal e As EventArgs)
            RaiseEvent SelectedTabChanged(Me, e)
        End Sub

#End Region

        ''' <summary>
        ''' The scheme is read on the first RegisterScriptBlocks call, in OnPreRender. Later changes
        ''' do not reach the page because the stylesheet block is already registered by then.
        ''' </summary>
        Public Property ColourScheme() As ITabColourScheme
            Get
                Return _ColourScheme
            End Get
            Set(ByVal Value As ITabColourScheme)
                _ColourScheme = Value
            End Set
        End Property

        ''' <summary>
        ''' When non-empty, this replaces the inline colour scheme with a link element whose href is
        ''' this value. Nothing makes the Length check throw.
        ''' </summary>
        Public Property ExternalStyleSheet() As String
            Get
                Return _ExternalStyleSheet
            End Get
            Set(ByVal Value As String)
                _ExternalStyleSheet = Value
            End Set
        End Property

        ''' <summary>
        ''' With at least one tab this writes a two-row table. With none it writes only a
        ''' placeholder table and no hidden field.
        ''' </summary>
        Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
            If _TabPages.Count > 0 Then

                RegisterScriptBlocks()

                writer.WriteBeginTag("table")
                writer.WriteAttribute("cellspacing", "0")
                writer.Write(">"c)
                writer.WriteFullBeginTag("tr")

                Dim i As Integer
                For i = 0 To _TabPages.Count - 1
                    writer.WriteBeginTag("td")
                    If i = SelectedTabIndex Then
                        writer.WriteAttribute("class", "ActiveOpenTab")
                    Else
                        writer.WriteAttribute("class", "OpenTab")
                    End If
                    ' Header cell ids follow RalleRia_TabControl + UniqueID + _TabHeader_ + tab +
                    ' _cell. For UniqueID Tabs1, the middle cell of tab 2 is
                    ' RalleRia_TabControlTabs1_TabHeader_2_1.
                    writer.WriteAttribute("id", "RalleRia_TabControl" & Me.UniqueID & "_TabHeader_" & i.ToString & "_0")
                    writer.Write(">"c)
                    writer.Write("&nbsp;")
                    writer.WriteEndTag("td")
                    writer.WriteLine()

                    writer.WriteBeginTag("td")
                    If i = SelectedTabIndex Then
                        writer.WriteAttribute("class", "ActiveMiddleTab")
                    Else
                        writer.WriteAttribute("class", "MiddleTab")
                    End If
                    writer.WriteAttribute("id", "RalleRia_TabControl" & Me.UniqueID & "_TabHeader_" & i.ToString & "_1")
                    writer.Write(">"c)
                    writer.WriteLine()
                    writer.WriteBeginTag("a")
                    writer.WriteAttribute("class", "TabLink")
                    ' The object name here must match the variable declared in the per-instance
                    ' script from RegisterScriptBlocks.
                    writer.WriteAttribute("onclick", "JavaScript: __RalleRia_TabControl" & Me.UniqueID & ".showTab(" & i.ToString & ");")
                    writer.Write(">"c)
                    writer.Write(_TabPages.Item(i).Caption)
                    writer.WriteEndTag("a")
                    writer.WriteLine()
                    writer.WriteEndTag("td")
                    writer.WriteLine()

                    writer.WriteBeginTag("td")
                    If i = SelectedTabIndex Then
                        writer.WriteAttribute("class", "ActiveCloseTab")
                    Else
                        writer.WriteAttribute("class", "CloseTab")
                    End If
                    writer.WriteAttribute("id", "RalleRia_TabControl" & Me.UniqueID & "_TabHeader_" & i.ToString & "_2")
                    writer.Write(">"c)
                    writer.Write("&nbsp;")
                    writer.WriteEndTag("td")
                    writer.WriteLine()

                    ' Each tab is followed by a Spacer cell, giving four header cells per tab.
                    writer.WriteBeginTag("td")
                    writer.WriteAttribute("class", "Spacer")
                    writer.Write(">"c)
                    writer.Write("&nbsp;")
                    writer.WriteEndTag("td")
                    writer.WriteLine()

                Next

                ' One Closer cell ends the header row after all tabs.
                writer.WriteBeginTag("td")
                writer.WriteAttribute("class", "Closer")
                writer.Write(">"c)
                writer.Write("&nbsp;")
                writer.WriteEndTag("td")
                writer.WriteLine()

                writer.WriteEndTag("tr")
                writer.WriteLine()
                writer.WriteFullBeginTag("tr")
                writer.WriteLine()

                writer.WriteBeginTag("td")
                writer.WriteAttribute("class", "MainTab")
                ' Must span the header row of 4 cells per tab plus the closer. For example, 3 tabs
                ' give 13 cells and colspan 13.
                writer.WriteAttribute("colspan", ((_TabPages.Count * 4) + 1).ToString)
                writer.Write(">"c)
                writer.WriteLine()

                Dim n As Integer = 0
                For n = 0 To _TabPages.Count - 1
                    writer.WriteBeginTag("div")
                    ' Content div ids follow the same scheme with _Content_ + index. Every page is
                    ' rendered, and only the class marks which one is active.
                    writer.WriteAttribute("id", "RalleRia_TabControl" & UniqueID & "_Content_" & n.ToString)
                    If n = SelectedTabIndex Then
                        writer.WriteAttribute("class", "ActiveTab")
                    Else
                        writer.WriteAttribute("class", "DisabledTab")
                    End If
                    writer.Write(">"c)
                    _TabPages(n).RenderControl(writer)
                    writer.WriteEndTag("div")
                    writer.WriteLine()
                Next

                writer.WriteEndTag("td")
                writer.WriteLine()

                writer.WriteEndTag("tr")
                writer.WriteLine()

                writer.WriteEndTag("table")
                writer.WriteLine()
                writer.WriteLine()

                ' The hidden field is named by UniqueID, which is the key LoadPostData looks up on
                ' the next postback. For example, a selected index of 1 posts back "1".
                Page.RegisterHiddenField(Me.UniqueID, SelectedTabIndex)
            Else
                ' No hidden field is written here, so on postback Integer.Parse gets Nothing and
                ' LoadPostData returns False.
                writer.Write("<table><tr><td>Torvodor Tabs</td></tr></table>")
            End If
        End Sub

        ''' <summary>
        ''' These are the placeholders RegisterScriptBlocks replaces in the embedded script text.
        ''' </summary>
        Private Class Constants
            Public Const TabCountString As String = "##TABCOUNT##"
            Public Const UniqueID As String = "##UNIQUEID##"
        End Class


        ''' <summary>
        ''' Registers up to three blocks: a stylesheet per instance, one shared script per page and
        ''' one instance-object script per instance. Each block is guarded by its key, so repeated
        ''' calls from OnPreRender and Render add nothing.
        ''' </summary>
        Private Sub RegisterScriptBlocks()

            If Not Page.IsClientScriptBlockRegistered("RalleRia_TabControl" & UniqueID & "_ColourScheme") Then
                If _ExternalStyleSheet.Length > 0 Then
                    Page.RegisterClientScriptBlock("RalleRia_TabControl" & UniqueID & "_ColourScheme", _
                        "<link href='" & _ExternalStyleSheet & "' rel='stylesheet' type='text/css'/>" & vbCrLf)
                Else
                    Page.RegisterClientScriptBlock("RalleRia_TabControl" & UniqueID & "_ColourScheme", _
                        _ColourScheme.GetInlineStyleSheet)
                End If
            End If

            ' This key has no UniqueID, so the shared script is registered once per page, with its
            ' placeholders filled from the first instance that reaches this point.
            If Not Page.IsClientScriptBlockRegistered("RalleRia_Tabs") Then

                Dim _Script As String = ""

                'read client script from embedded resource
                Dim ThisAssembly As Reflection.Assembly = Me.GetType().Assembly
                ' GetManifestResourceStream returns Nothing for a missing resource name, and the
                ' StreamReader constructor then throws.
                Dim sr As IO.Stream = _
                    ThisAssembly.GetManifestResourceStream("RalleRia.RalleRia_Tabs_Script.txt")
                Dim tr As IO.StreamReader = New IO.StreamReader(sr)

                _Script = tr.ReadToEnd()
                tr.Close()

                ' Count is converted to its decimal text, so 3 tabs put "3" in place of the tab
                ' count placeholder.
                _Script = _Script.Replace(Constants.TabCountString, _TabPages.Count)
                _Script = _Script.Replace(Constants.UniqueID, UniqueID)

                Page.RegisterClientScriptBlock("RalleRia_Tabs", _Script)

            End If

            'register the new instance script
            If Not Page.IsClientScriptBlockRegistered("__RalleRia_TabControl" & UniqueID) Then

                ' For UniqueID Tabs1 with 3 tabs, this declares __RalleRia_TabControlTabs1, a new
                ' RalleRia_TabControl with tabCount 3 and uniqueID 'Tabs1'. The showTab calls
                ' written in Render go to this object.
                Dim _Script As String = "<script language=""JavaScript""><!--" & vbCrLf & vbCrLf & _
                    "    var __RalleRia_TabControl" & Me.UniqueID & " = new RalleRia_TabControl();" & vbCrLf & _
                    "    __RalleRia_TabControl" & Me.UniqueID & ".tabCount = " & _TabPages.Count & ";" & vbCrLf & _
                    "    __RalleRia_TabControl" & Me.UniqueID & ".uniqueID = '" & Me.UniqueID & "';" & vbCrLf & vbCrLf & _
                    "//--></script>" & vbCrLf

                Page.RegisterClientScriptBlock("__RalleRia_TabControl" & UniqueID, _Script)

            End If 'register script block

        End Sub

        ''' <summary>
        ''' Registers the blocks before rendering, so the call in Render finds them already
        ''' registered and adds nothing.
        ''' </summary>
        Protected Overrides Sub OnPreRender(ByVal e As System.EventArgs)
            MyBase.OnPreRender(e)
            RegisterScriptBlocks()
        End Sub

        Public ReadOnly Property TabPages() As TabPageCollection
            Get
                Return (_TabPages)
            End Get
        End Property

        ''' <summary>
        ''' Only children whose exact type is TabPage are kept, and each is added to both TabPages
        ''' and Controls. Subclasses, literal text and other controls are dropped, and any exception
        ''' is swallowed.
        ''' </summary>
        Protected Overrides Sub AddParsedSubObject(ByVal obj As Object)
            Try
                Dim TabPage As TabPage

                If obj.GetType Is GetType(TabPage) Then
                    TabPage = CType(obj, TabPage)

                    _TabPages.Add(TabPage)
                    Me.Controls.Add(TabPage)

                End If

            Catch ex As Exception

            End Try

        End Sub

    End Class

End Namespace
