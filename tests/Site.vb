''' <summary>
''' The hosted page that ../start serves, a signed-in HTTP client for it, and rows of the tests' own
''' in its database.
''' </summary>
Public Module Site
    Public Const BaseUrl As String = "http://127.0.0.1:8080"
    ''' <summary>The checkout's root folder, where ../start runs the page from src/.</summary>
    Public ReadOnly Root As String = RootOf()
    Private counter As Integer

    ''' <summary>A value no earlier run used, for patient, visit and doctor numbers.</summary>
    Public Function NewId(prefix As String) As String
        counter += 1
        Return prefix & (Date.Now.Ticks \ 10000 Mod 100000000000L) & counter
    End Function

    Private Function RootOf(<CallerFilePath> Optional source As String = "") As String
        Return IO.Path.GetDirectoryName(IO.Path.GetDirectoryName(source))
    End Function

    Public Function PageUrl(query As String) As String
        Return BaseUrl & "/EMR/AdmissionHistory.aspx?" & query
    End Function

    ''' <summary>Runs SQL whose @p0, @p1, ... are the values.</summary>
    Public Sub Sql(text As String, ParamArray values() As Object)
        Using connection As New MySqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString & ";Allow User Variables=true")
            connection.Open()
            Using command As New MySqlCommand(text, connection)
                For index As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & index, values(index))
                Next
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function AddDoctor(name As String) As String
        Dim code As String = NewId("D")
        Sql("INSERT INTO DOCTOR (DOCODE, DOCNAME) VALUES (@p0, @p1)", code, name)
        Return code
    End Function

    ''' <summary>A client that signed in through the sign-in stand-in and keeps its session cookie.</summary>
    Public Function SignedInClient() As HttpClient
        Dim client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
        Dim form As New FormUrlEncodedContent({New KeyValuePair(Of String, String)("UserID", "tester")})
        client.PostAsync(BaseUrl & "/Login.aspx?ReturnUrl=%2fLogin.aspx", form).Wait()
        Return client
    End Function

    ''' <summary>The value of the page's input or text area with this id, decoded.</summary>
    Public Function Field(html As String, id As String) As String
        Dim area As Match = Regex.Match(html, "<textarea[^>]* id=""" & id & """[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
        If area.Success Then Return WebUtility.HtmlDecode(area.Groups(1).Value).Replace(vbCrLf, vbLf)
        Dim input As Match = Regex.Match(html, "<input[^>]* id=""" & id & """[^>]*>")
        Dim value As Match = Regex.Match(input.Value, " value=""([^""]*)""")
        Return WebUtility.HtmlDecode(value.Groups(1).Value)
    End Function

    ''' <summary>The selected option of the page's dropdown with this id.</summary>
    Public Function Selected(html As String, id As String) As String
        Dim list As Match = Regex.Match(html, "<select[^>]* id=""" & id & """[^>]*>(.*?)</select>", RegexOptions.Singleline)
        Return Regex.Match(list.Groups(1).Value, "<option selected=""selected"" value=""([^""]*)""").Groups(1).Value
    End Function

    ''' <summary>
    ''' Opens the page and presses Save as the browser's partial postback does, with the fields
    ''' given; returns the partial response.
    ''' </summary>
    Public Function Save(client As HttpClient, query As String, fields As Dictionary(Of String, String)) As String
        Dim html As String = client.GetStringAsync(PageUrl(query)).Result
        Dim posted As New Dictionary(Of String, String)
        For Each hidden As Match In Regex.Matches(html, "<input type=""hidden"" name=""(__[A-Z]+)"" id=""\1"" value=""([^""]*)"" />")
            posted(hidden.Groups(1).Value) = hidden.Groups(2).Value
        Next
        For Each pair In fields
            posted(pair.Key) = pair.Value
        Next
        posted("ScriptManager1") = "updPanel1|btSave"
        posted("__EVENTTARGET") = "btSave"
        posted("__ASYNCPOST") = "true"
        Dim request As New HttpRequestMessage(HttpMethod.Post, PageUrl(query)) With {.Content = New FormUrlEncodedContent(posted)}
        request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Return client.SendAsync(request).Result.Content.ReadAsStringAsync().Result
    End Function
End Module
