' A tab page is a web control whose child controls form the content of one tab. Tabs shows Caption
' as the tab's link text and renders the page inside that tab's content div.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace DHTMLTabs
    <PersistChildren(True), ParseChildren(False), PersistenceMode(PersistenceMode.Attribute)> Public Class TabPage
        Inherits WebControl
        Private _Caption As String = "Tab Page"
        Public Sub New()

        End Sub

        Public Sub New(ByVal Caption As String)
            _Caption = Caption
        End Sub

        Public Property Caption() As String
            Get
                Return _Caption
            End Get
            Set(ByVal Value As String)
                _Caption = Value
            End Set
        End Property
    End Class
End Namespace
