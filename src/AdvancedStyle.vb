''' <summary>
''' The style of one CSS class: its declarations, each a CSS property and its value, in the order
''' they were added. ToString gives their text for the body of a rule.
''' </summary>
Public Class AdvancedStyle
    Inherits System.Collections.Specialized.NameValueCollection

    Public Overrides Function ToString() As String
        Dim s As New Text.StringBuilder
        Dim CssProperty As String
        For Each CssProperty In Me.AllKeys
            s.Append(CssProperty & ": " & Me.Item(CssProperty) & "; ")
        Next
        Return (s.ToString)
    End Function
End Class
