' Menus hold a name, a link and an ordered list of items, and AddMenuItem and AddSubMenu wrap
' their arguments in new MenuItem objects and append them. Menu also acts as an enumerator over
' the same list. Its Index cursor starts at -1, moves forward through MoveNext and goes back to -1
' on Reset. GetEnumerator hands out the list's own enumerator instead, so For Each loops over it
' leave Index untouched. The three collection classes are typed wrappers over CollectionBase's
' inner list.
Namespace DHTMLMenu
    Public Class Menu
        Implements IEnumerator

        Sub New(ByVal Name As String)
            _Name = Name
        End Sub

        ''' <summary>
        ''' The field initializer below runs first and sets an empty name, and this constructor then
        ''' replaces it with "Untitled".
        ''' </summary>
        Sub New()
            _Name = "Untitled"
        End Sub

        Private _Name As String = ""
        Private _Href As String = ""
        Private _MenuItems As New MenuItemCollection

        Public ReadOnly Property MenuItems() As MenuItemCollection
            Get
                Return (_MenuItems)
            End Get
        End Property

        Public Property Name() As String
            Get
                Return (_Name)
            End Get
            Set(ByVal Value As String)
                _Name = Value
            End Set
        End Property

        Public Property Href() As String
            Get
                Return (_Href)
            End Get
            Set(ByVal Value As String)
                _Href = Value
            End Set
        End Property

        ''' <summary>
        ''' Arguments go to MenuItem in URL, Caption order, while AddSubMenu passes Caption first.
        ''' The MenuItem overload used is picked by the type of the second argument.
        ''' </summary>
        Public Sub AddMenuItem(ByVal URL As String, ByVal Caption As String)
            _MenuItems.Add(New MenuItem(URL, Caption))
        End Sub

        Public Sub AddSubMenu(ByVal Caption As String, ByVal SubMenu As SubMenu)
            _MenuItems.Add(New MenuItem(Caption, SubMenu))
        End Sub

        Public Function GetEnumerator() As System.Collections.IEnumerator
            Return (_MenuItems.GetEnumerator)
        End Function

        ''' <summary>
        ''' Index has no range check. A value set outside 0 to Count - 1 makes Current throw, and
        ''' MoveNext carries on from whatever value is stored.
        ''' </summary>
        Private _Index As Integer = -1
        Public Property Index() As Integer
            Get
                Return _Index
            End Get
            Set(ByVal Value As Integer)
                _Index = Value
            End Set
        End Property

        ''' <summary>
        ''' Before the first MoveNext, or on an empty collection, the collection indexer throws
        ''' instead of returning Nothing.
        ''' </summary>
        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                Return (_MenuItems.Item(_Index))
            End Get
        End Property

        ''' <summary>
        ''' With three items the cursor goes -1, 0, 1, 2, returning True each time. At 2 the test 3
        ''' &gt; 2 gives False and Index stays 2. An empty list gives False at once, since 0 &gt;
        ''' -1.
        ''' </summary>
        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext

            If (_Index + 1) > (_MenuItems.Count - 1) Then
                Return (False)
            Else
                _Index = _Index + 1
                Return (True)
            End If

        End Function

        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            _Index = -1
        End Sub

    End Class

    ''' <summary>
    ''' Add returns the position given by the inner list. The indexer casts back to MenuItem, so a
    ''' non-MenuItem placed through the untyped IList interface makes the getter throw.
    ''' </summary>
    Public Class MenuItemCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal MenuItem As MenuItem) As Integer
            Add = List.Add(MenuItem)
        End Function

        Default Public Property Item(ByVal Index As Integer) As MenuItem
            Get
                Return CType(List.Item(Index), MenuItem)
            End Get
            Set(ByVal Value As MenuItem)
                List.Item(Index) = Value
            End Set
        End Property

    End Class

    Public Class SubMenuCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal SubMenu As SubMenu) As Integer
            Add = List.Add(SubMenu)
        End Function

        Default Public Property Item(ByVal Index As Integer) As SubMenu
            Get
                Return CType(List.Item(Index), SubMenu)
            End Get
            Set(ByVal Value As SubMenu)
                List.Item(Index) = Value
            End Set
        End Property

    End Class

    Public Class MenuCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal Menu As Menu) As Integer
            Add = List.Add(Menu)
        End Function

        Default Public Property Item(ByVal Index As Integer) As Menu
            Get
                Return CType(List.Item(Index), Menu)
            End Get
            Set(ByVal Value As Menu)
                List.Item(Index) = Value
            End Set
        End Property

    End Class

End Namespace
