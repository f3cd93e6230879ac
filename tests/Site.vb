Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web.Script.Serialization

' Drives the site that start.sh runs as a browser does: page methods as JSON posts, the page's buttons as form posts.
Public Class Site
    Private Const Url As String = "http://127.0.0.1:8080/DietaryCrBillCollection.aspx"
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    ' The form's fields as the page last rendered them; a test changes them as a user types.
    Public ReadOnly Fields As New Dictionary(Of String, String)
    Public Html As String

    Public Shared Function PageMethod(ByVal name As String, ByVal ParamArray pairs() As String) As String
        Dim paramData As New Dictionary(Of String, String)
        For i As Integer = 0 To pairs.Length - 1 Step 2
            paramData(pairs(i)) = pairs(i + 1)
        Next
        Dim json As New JavaScriptSerializer
        Using c As New HttpClient
            Dim body As New StringContent(If(pairs.Length = 0, "{}", json.Serialize(New With {paramData})), Encoding.UTF8, "application/json")
            Return json.Deserialize(Of Dictionary(Of String, String))(c.PostAsync(Url & "/" & name, body).Result.Content.ReadAsStringAsync().Result)("d")
        End Using
    End Function

    Public Sub Open()
        Read(client.GetStringAsync(Url).Result)
    End Sub

    ' A click on a button: the asp:Button btSave posts its own name, the others post back through __EVENTTARGET.
    Public Sub Click(ByVal button As String)
        Dim form As New Dictionary(Of String, String)(Fields)
        If button = "btSave" Then form(button) = "Save" Else form("__EVENTTARGET") = button
        Read(client.PostAsync(Url, New FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result)
    End Sub

    Private Sub Read(ByVal page As String)
        Html = page
        Fields.Clear()
        For Each tag As Match In Regex.Matches(page, "<input[^>]*>")
            Dim name As Match = Regex.Match(tag.Value, "name=""([^""]*)""")
            If name.Success And Not Regex.IsMatch(tag.Value, "type=""(submit|button)""") Then
                Fields(name.Groups(1).Value) = WebUtility.HtmlDecode(Regex.Match(tag.Value, "value=""([^""]*)""").Groups(1).Value)
            End If
        Next
    End Sub
End Class
