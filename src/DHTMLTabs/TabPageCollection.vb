Namespace DHTMLTabs
    ''' <summary>
    ''' Same typed pattern as MenuItemCollection, for TabPage.
    ''' </summary>
    Public Class TabPageCollection
        Inherits System.Collections.CollectionBase

        ''' <summary>
        ''' Returns the index the page landed at, as IList.Add reports it.
        ''' </summary>
        Public Function Add(ByVal TabPage As TabPage) As Integer
            Add = List.Add(TabPage)
        End Function

        Default Public Property Item(ByVal Index As Integer) As TabPage
            Get
                ' The CType cast gives typed access. An index out of range throws from
                ' CollectionBase rather than returning Nothing.
                Return CType(List.Item(Index), TabPage)
            End Get
            Set(ByVal Value As TabPage)
                List.Item(Index) = Value
            End Set
        End Property

    End Class
End Namespace
