Imports System.Web.UI
Imports Xunit

''' <summary>
''' Renders a PercentageBar inside TestPage and checks its cell widths, the shown value and its
''' style.
''' </summary>
Public Class PercentageBarTests

    <Fact>
    Public Sub BarInAPageShowsItsWidthsValueAndStyle()
        Dim Bar As New PercentageBar
        ' Mono's page parser hands Width on as an attribute, the way it reads Width="120" in markup.
        CType(Bar, IAttributeAccessor).SetAttribute("Width", "120")
        ' With Width 120 and 75%, the filled cell is 120 * 75 / 100 = 90 and the rest is 120 - 90
        ' = 30, as the asserts below expect.
        Bar.Percentage = 75
        Bar.Style("margin-left") = "4px"

        Dim Html As String = New TestPage().Serve(Bar)

        ' A style set on the control goes onto the outer table's style attribute, written as
        ' "name: value; ".
        Assert.StartsWith("<table cellpadding=""0"" cellspacing=""2"" style=""margin-left: 4px; "">", Html)
        Assert.Contains("style=""background-color : #ffffff; border : 1px solid #333333"" width=""120"" height=""6""", Html)
        Assert.Contains("bgcolor=""#ff0000"" style=""background-color : #ff0000;"" width=""90""", Html)
        Assert.Contains("bgcolor=""#ffffff"" style=""background-color : #ffffff;"" width=""30""", Html)
        Assert.Contains("<sub>(75%)</sub>", Html)
    End Sub

    <Fact>
    Public Sub AtNinetyNineTheRemainderIsDroppedAndShowValueOffHidesTheValue()
        Dim Bar As New PercentageBar
        ' 99% of 200 is 198, a filled cell 198 wide. The test expects only one nowrap cell, so the
        ' 2px remainder gets no cell of its own, and with ShowValue off no "(99%)" text is
        ' written.
        Bar.Percentage = 99
        Bar.Width = 200
        Bar.ShowValue = False

        Dim Html As String = New TestPage().Serve(Bar)

        Assert.Contains("width=""198""></td>", Html)
        Assert.Single(Text.RegularExpressions.Regex.Matches(Html, "<td nowrap"))
        Assert.DoesNotContain("%)", Html)
    End Sub

End Class
