' Draws a percentage as nested HTML tables. An outer table carries the control's Style, and inside
' it an inner bar has a first cell filled in ForegroundColour to a width proportional to
' Percentage and a BackgroundColour remainder cell, with the value optionally shown as text beside
' it. Every setting lives in view state, with defaults from the constructor. OnInit copies markup
' values for Width, Height and BorderStyle from Attributes into the properties. Render writes the
' string Draw builds, and Draw(Double) sets Percentage before drawing.
Imports System, System.Web
Imports System.Text
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.ComponentModel
Imports System.Drawing.Design


''' <summary>
''' This Class uses tables to build a graph. Add at RunTime
''' To Pages using the Control As A Page Output, or a simple 
''' bar.Percentage = 75, where Percentage is 0 to 100. Populates a small bar on the page
''' </summary>
<DefaultProperty("Percentage"), ToolboxData("<{0}:PercentageBar runat=server></{0}:PercentageBar>")> _
Public Class PercentageBar
    Inherits System.Web.UI.WebControls.WebControl

    ''' <summary>
    ''' Defaults are written before view state tracking starts, so they are not saved as changes.
    ''' The bar defaults to 50 by 6 with the value shown.
    ''' </summary>
    Sub New()
        MyBase.New()

        Me.Percentage = 0
        Me.BackgroundColour = "#ffffff"
        Me.ForegroundColour = "#ff0000"
        Me.BorderStyle = "1px solid #333333"

        Me.ShowValue = True
        Me.Width = 50
        Me.Height = 6
    End Sub

    ''' <summary>
    ''' Not clamped: above 100 the fill exceeds Width and the remainder goes negative, so 120 at
    ''' Width 50 gives 60 and -10. Zero or below gives no fill.
    ''' </summary>
    <Browsable(True)> _
    Public Property Percentage() As Double
        Get
            Return (Convert.ToDouble(ViewState("Percentage")))
        End Get
        Set(ByVal NewValue As Double)
            ViewState("Percentage") = NewValue
        End Set
    End Property

    <Browsable(True)> _
    Public Property BackgroundColour() As String
        Get
            Return (Convert.ToString(ViewState("BackgroundColour")))
        End Get
        Set(ByVal NewValue As String)
            ViewState("BackgroundColour") = NewValue
        End Set
    End Property

    <Browsable(True)> _
    Public Property ForegroundColour() As String
        Get
            Return (Convert.ToString(ViewState("ForegroundColour")))
        End Get
        Set(ByVal NewValue As String)
            ViewState("ForegroundColour") = NewValue
        End Set
    End Property

    <Browsable(True)> _
    Public Property BorderStyle() As String
        Get
            Return (Convert.ToString(ViewState("BorderStyle")))
        End Get
        Set(ByVal NewValue As String)
            ViewState("BorderStyle") = NewValue
        End Set
    End Property

    <Browsable(True)> _
    Public Property ShowValue() As Boolean
        Get
            Return (Convert.ToBoolean(ViewState("ShowValue")))
        End Get
        Set(ByVal NewValue As Boolean)
            ViewState("ShowValue") = NewValue
        End Set
    End Property

    ''' <summary>
    ''' This Integer Width, the Height below and the String BorderStyle hide the WebControl members
    ''' of the same names. Draw reads only these, as pixel counts.
    ''' </summary>
    <Browsable(True)> _
    Public Property Width() As Integer
        Get
            Return (Convert.ToInt32(ViewState("Width")))
        End Get
        Set(ByVal NewValue As Integer)
            ViewState("Width") = NewValue
        End Set
    End Property

    <Browsable(True)> _
    Public Property Height() As Integer
        Get
            Return (Convert.ToInt32(ViewState("Height")))
        End Get
        Set(ByVal NewValue As Integer)
            ViewState("Height") = NewValue
        End Set
    End Property

    ''' <summary>
    ''' Mono's page parser cannot choose between Width, Height or BorderStyle and the WebControl
    ''' properties they hide, so it hands their markup values on as attributes. They are taken
    ''' into the properties here, before view state tracking starts.
    ''' </summary>
    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        Dim Name As String
        For Each Name In New String() {"Width", "Height", "BorderStyle"}
            If Not Me.Attributes(Name) Is Nothing Then
                ' CallByName with CallType.Let converts the attribute string through late binding,
                ' so a Width of "80" sets 80, while a non-numeric Width or Height throws.
                CallByName(Me, Name, CallType.Let, Me.Attributes(Name))
                Me.Attributes.Remove(Name)
            End If
        Next
        MyBase.OnInit(e)
    End Sub

    Protected Overrides Sub Render(ByVal output As System.Web.UI.HtmlTextWriter)
        output.Write(Draw)
    End Sub

    ''' <summary>
    ''' Builds the whole markup as one string on each call, and nothing is cached.
    ''' </summary>
    Friend Function Draw() As String
        Dim RemainderWidth, FilledWidth As Integer
        Dim sThisStyle As String
        Dim s As New Text.StringBuilder

        'as product of pc, pw
        If Me.Percentage > 0 Then
            ' Example: Width 50 at 75% gives 37.5, which CInt rounds to the even value 38, leaving
            ' a remainder of 12.
            FilledWidth = CInt((Me.Width / 100) * Me.Percentage)
        Else
            FilledWidth = 0
        End If

        Dim strStyle As String = ""
        ' Each Style entry becomes "key: value; ", so margin 2px gives "margin: 2px; ". With no
        ' entries the attribute is empty.
        For Each sThisStyle In (Me.Style.Keys)
            strStyle = strStyle & sThisStyle & ": " & Me.Style(sThisStyle) & "; "
        Next

        RemainderWidth = Me.Width - FilledWidth

        s.Append("<table cellpadding=""0"" cellspacing=""2"" style=""" & strStyle & """><tr><td valign=""bottom"">" & vbCrLf)

        s.Append("<table cellpadding=""0"" cellspacing=""0"" style=""background-color : " & Me.BackgroundColour & "; border : " & Me.BorderStyle & """ width=""" & Me.Width.ToString & """ height=""" & Me.Height & """>" & vbCrLf)
        s.Append("<tr height=""" & Me.Height.ToString & """>" & vbCrLf)
        s.Append("<td nowrap bgcolor=""" & Me.ForegroundColour & """ style=""background-color : " & Me.ForegroundColour & ";"" width=""" & FilledWidth & """></td>" & vbCrLf)

        ' The test is below 99, not 100, so from 99 up, for example at 99.5, only the filled cell
        ' is drawn.
        If Me.Percentage < 99 Then
            'avoid final blank for 100%
            s.Append("<td nowrap bgcolor=""" & Me.BackgroundColour & """ style=""background-color : " & Me.BackgroundColour & ";"" width=""" & RemainderWidth & """><font size=""-7"" color=""" & Me.BackgroundColour & """>.</font></td>" & vbCrLf)
        End If

        s.Append("</table>" & vbCrLf)
        s.Append("</td>" & vbCrLf)

        If Me.ShowValue Then
            ' The Double is converted with the current culture, so 37.5 may appear as "37.5%" or
            ' "37,5%" depending on the server.
            s.Append("<td valign=""top""><sub>(" & Me.Percentage & "%)</sub></td>" & vbCrLf)
        End If

        s.Append("</tr></table>" & vbCrLf)

        Return (s.ToString)
    End Function

    ''' <summary>
    ''' Sets Percentage before drawing, so the value stays on the control and is saved in view state
    ''' once tracking has started.
    ''' </summary>
    Friend Function Draw(ByVal PercentageComplete As Double) As String
        Me.Percentage = PercentageComplete
        Return (Me.Draw)
    End Function

End Class ' class
