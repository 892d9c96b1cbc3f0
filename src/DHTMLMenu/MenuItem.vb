Namespace DHTMLMenu
    ''' <summary>
    ''' A menu entry: a link with a label, or a label that opens a SubMenu.
    ''' </summary>
    Public Class MenuItem
        Implements IMenuItem

        Public Property Label As String = "" Implements IMenuItem.Label
        Public Property URL As String = "" Implements IMenuItem.URL
        Public Property SubMenu As SubMenu Implements IMenuItem.SubMenu

        Sub New(ByVal URL As String, ByVal Caption As String)
            Me.URL = URL
            Me.Label = Caption
        End Sub

        Sub New(ByVal Caption As String, ByVal SubMenu As SubMenu)
            Me.Label = Caption
            Me.SubMenu = SubMenu
        End Sub

        Public Function HasSubMenu() As Boolean Implements IMenuItem.HasSubMenu
            Return (Not Me.SubMenu Is Nothing)
        End Function
    End Class
End Namespace
