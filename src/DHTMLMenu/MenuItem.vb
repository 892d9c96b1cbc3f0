Namespace DHTMLMenu
    ''' <summary>
    ''' A menu entry: a link with a label, or a label that opens a SubMenu.
    ''' </summary>
    Public Class MenuItem
        Implements IMenuItem

        Private _Label As String = ""
        Private _URL As String = ""
        Private _SubMenu As SubMenu = Nothing

        Sub New(ByVal URL As String, ByVal Caption As String)
            _URL = URL
            _Label = Caption
        End Sub

        Sub New(ByVal Caption As String, ByVal SubMenu As SubMenu)
            _Label = Caption
            _SubMenu = SubMenu
        End Sub

        Public Property Label() As String Implements IMenuItem.Label
            Get
                Return (_Label)
            End Get
            Set(ByVal Value As String)
                _Label = Value
            End Set
        End Property

        Public Property URL() As String Implements IMenuItem.URL
            Get
                Return (_URL)
            End Get
            Set(ByVal Value As String)
                _URL = Value
            End Set
        End Property

        Public Property SubMenu() As SubMenu Implements IMenuItem.SubMenu
            Get
                Return (_SubMenu)
            End Get
            Set(ByVal Value As SubMenu)
                _SubMenu = Value
            End Set
        End Property

        Public Function HasSubMenu() As Boolean Implements IMenuItem.HasSubMenu
            Return (Not _SubMenu Is Nothing)
        End Function
    End Class
End Namespace
