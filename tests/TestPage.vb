Imports System.Web
Imports System.Web.UI

''' <summary>
''' A Page that keeps what controls register through RegisterClientScriptBlock and
''' RegisterHiddenField, which a real page writes into its form.
''' </summary>
Public Class TestPage
    Inherits Page

    Public ReadOnly ScriptBlocks As New Dictionary(Of String, String)
    Public ReadOnly HiddenFields As New Dictionary(Of String, String)

    Public Overrides Sub RegisterClientScriptBlock(ByVal key As String, ByVal script As String)
        ScriptBlocks(key) = script
        MyBase.RegisterClientScriptBlock(key, script)
    End Sub

    Public Overrides Sub RegisterHiddenField(ByVal hiddenFieldName As String, ByVal hiddenFieldInitialValue As String)
        HiddenFields(hiddenFieldName) = hiddenFieldInitialValue
        MyBase.RegisterHiddenField(hiddenFieldName, hiddenFieldInitialValue)
    End Sub

    ''' <summary>
    ''' Runs the whole request of the page and returns what it wrote. A query that carries
    ''' __VIEWSTATE makes it a postback.
    ''' </summary>
    Public Function Serve(ByVal ParamArray Controls() As Control) As String
        Return Serve("", Controls)
    End Function

    Public Function Serve(ByVal Query As String, ByVal ParamArray Controls() As Control) As String
        Dim Control As Control
        For Each Control In Controls
            Me.Controls.Add(Control)
        Next
        Dim Text As New IO.StringWriter
        CType(Me, IHttpHandler).ProcessRequest(New HttpContext(New HttpRequest("Default.aspx", "http://localhost/Default.aspx", Query), New HttpResponse(Text)))
        Return Text.ToString
    End Function
End Class
