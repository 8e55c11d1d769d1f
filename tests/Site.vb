''' <summary>
''' A browser on the running site (SITE_URL, else http://127.0.0.1:8080): signs in through the
''' stand-in, opens the page and posts its form back as the page's script does.
''' </summary>
Public Class Site
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080")
    Private ReadOnly _client As HttpClient
    Private _url As String
    Public Html As String

    Public Sub New(Optional ByVal SignIn As Boolean = True)
        _client = New HttpClient(New HttpClientHandler With {.CookieContainer = New Net.CookieContainer()}) With {.BaseAddress = New Uri(BaseUrl)}
        If SignIn Then Send("/SignIn.aspx", New Dictionary(Of String, String) From {{"UserCode", "TU1"}, {"HoCode", TestData.Hospital}, {"OutletCode", TestData.Outlet}})
    End Sub

    Public Function Open(ByVal Url As String) As HttpResponseMessage
        _url = Url
        Dim Response As HttpResponseMessage = _client.GetAsync(Url).Result
        Html = Response.Content.ReadAsStringAsync().Result
        Return Response
    End Function

    ''' <summary>Posts the form as it stands, with Changes (Nothing clears a field) and the button clicked.</summary>
    Public Function PostBack(ByVal Button As String, ByVal ParamArray Changes() As String) As String
        Dim Fields As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input ([^>]*)>")
            Dim Name As String = Attribute(m.Value, "name"), Type As String = Attribute(m.Value, "type")
            If Name Is Nothing OrElse m.Value.Contains("disabled") OrElse Type = "submit" OrElse Type = "button" Then Continue For
            If Type = "checkbox" Then
                If m.Value.Contains("checked") Then Fields(Name) = "on"
            Else
                Fields(Name) = If(Attribute(m.Value, "value"), "")
            End If
        Next
        For Each m As Match In Regex.Matches(Html, "<select name=""([^""]*)"".*?</select>", RegexOptions.Singleline)
            Dim Chosen As Match = Regex.Match(m.Value, "<option selected=""selected"" value=""([^""]*)""")
            Fields(m.Groups(1).Value) = If(Chosen.Success, Chosen, Regex.Match(m.Value, "<option value=""([^""]*)""")).Groups(1).Value
        Next
        Fields("txtRemarks") = HttpUtility.HtmlDecode(Regex.Match(Html, "<textarea name=""txtRemarks""[^>]*>([^<]*)</textarea>").Groups(1).Value)
        For i As Integer = 0 To Changes.Length - 2 Step 2
            If Changes(i + 1) Is Nothing Then Fields.Remove(Changes(i)) Else Fields(Changes(i)) = Changes(i + 1)
        Next
        Fields(Button) = Button
        Return Send(_url, Fields)
    End Function

    Private Function Send(ByVal Url As String, ByVal Fields As Dictionary(Of String, String)) As String
        Html = _client.PostAsync(Url, New FormUrlEncodedContent(Fields)).Result.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    Private Shared Function Attribute(ByVal Tag As String, ByVal Name As String) As String
        Dim m As Match = Regex.Match(Tag, " " & Name & "=""([^""]*)""")
        Return If(m.Success, HttpUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The text of an element of the page, by id.</summary>
    Public Function Text(ByVal Id As String) As String
        Return HttpUtility.HtmlDecode(Regex.Match(Html, "id=""" & Id & """[^>]*>([^<]*)<").Groups(1).Value).Trim()
    End Function

    ''' <summary>The value of a row's control, by its id in the item template.</summary>
    Public Function Value(ByVal Row As Integer, ByVal Id As String) As String
        Return Attribute(Input("rptDetails_ctl0" & Row & "_" & Id & "_\d+"), "value")
    End Function

    Public Function Checked(ByVal Row As Integer, ByVal Id As String) As Boolean
        Return Input("rptDetails_ctl0" & Row & "_" & Id & "_\d+").Contains("checked")
    End Function

    ''' <summary>The text of the option that a row's list shows.</summary>
    Public Function Selected(ByVal Row As Integer, ByVal Id As String) As String
        Dim List As String = Regex.Match(Html, "<select [^>]*id=""rptDetails_ctl0" & Row & "_" & Id & "_\d+"".*?</select>", RegexOptions.Singleline).Value
        Return Regex.Match(List, "<option selected=""selected"" value=""[^""]*"">([^<]*)<").Groups(1).Value
    End Function

    ''' <summary>An input tag of the page, by a pattern of its id.</summary>
    Public Function Input(ByVal Id As String) As String
        Return Regex.Match(Html, "<input [^>]*id=""" & Id & """[^>]*>").Value
    End Function

    Public Function InputValue(ByVal Id As String) As String
        Return Attribute(Input(Id), "value")
    End Function

    ''' <summary>Each item row's cells as text, tags dropped and white space joined.</summary>
    Public Function Rows() As List(Of String)
        Dim Result As New List(Of String)
        For Each m As Match In Regex.Matches(Html, "<tr>\s*<td class='' style=""width: 4%;"">(.*?)</tr>", RegexOptions.Singleline)
            Result.Add(Regex.Replace(Regex.Replace(m.Groups(1).Value, "<[^>]*>", " "), "\s+", " ").Trim())
        Next
        Return Result
    End Function

    Public Function Message() As String
        Return Regex.Match(Html, "ShowError\('(\w+)','([^']*)'\);").Value
    End Function
End Class
