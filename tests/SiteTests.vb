' Tests against the running site (./start.sh): PORT as for the start, 8080 by default.
' They run one after another, and a test that saves puts haber.xml back as it was.
Public Class SiteTests
    ''' <summary>
    ''' The trailing slash on the base address makes relative page names like "webform1.aspx"
    ''' resolve under the site root.
    ''' </summary>
    Shared ReadOnly Client As New HttpClient With {
        .BaseAddress = New Uri("http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080") & "/")}
    ''' <summary>
    ''' This path points four levels up from the test output folder to the site's data file, which
    ''' the saving tests snapshot and restore byte for byte.
    ''' </summary>
    Shared ReadOnly Data As String = IO.Path.Combine(AppContext.BaseDirectory, "../../../../src/haber.xml")

    ' Posts the page's form back as a browser does, with the given fields
    Shared Function PostBack(url As String, fields As Dictionary(Of String, String)) As HttpResponseMessage
        ' The page is fetched first so the postback carries the hidden state fields the server has
        ' just issued.
        Dim page = Client.GetStringAsync(url).Result
        For Each name In {"__VIEWSTATE", "__EVENTVALIDATION"}
            ' The regex captures the value attribute that directly follows the field's id
            ' attribute in the page markup.
            fields(name) = Text.RegularExpressions.Regex.Match(page, "id=""" & name & """ value=""([^""]*)""").Groups(1).Value
        Next
        Return Client.PostAsync(url, New FormUrlEncodedContent(fields)).Result
    End Function

    <Fact>
    Public Sub ListShowsCountAndItemsInIdOrder()
        Dim page = Client.GetStringAsync("webform1.aspx").Result
        Assert.Contains("Sitemizde 2 &nbsp;Haber Bulunmaktadir", page)
        ' (?s) lets .* span line breaks, so this checks that row 1 appears before row 2 anywhere
        ' in the seed data.
        Assert.Matches("(?s)<td>1</td><td>Site acildi</td>.*<td>2</td><td>Yarin hava yagmurlu</td>", page)
    End Sub

    <Fact>
    Public Sub EditOpensItemAndUnknownIdShowsError()
        Dim page = Client.GetStringAsync("h_duzenle.aspx?id=2").Result
        For Each value In {"value=""Yarin hava yagmurlu""", "Sehirde yagmur bekleniyor.</textarea>", "value=""Ayse""", "value=""Meteoroloji""", "src=""resim/bos.png"""}
            Assert.Contains(value, page)
        Next
        ' An id that is not in the file, or that is not a number, must show an error page rather
        ' than a form.
        Assert.Contains("Hata Meynade Geldi", Client.GetStringAsync("h_duzenle.aspx?id=9").Result)
        Assert.Contains("&quot;abc&quot;", Client.GetStringAsync("h_duzenle.aspx?id=abc").Result)
    End Sub

    <Fact>
    Public Sub EditSavesTidiedValues()
        Dim before = IO.File.ReadAllBytes(Data)
        Try
            Dim answer = PostBack("h_duzenle.aspx?id=2", New Dictionary(Of String, String) From {
                {"tid", "2"}, {"baslik", "  Yeni baslik "}, {"detay", "Detay"}, {"haber_gorun", "0"},
                {"ekleyen", "Veli"}, {"kaynak", "Ajans"}, {"gonder", "Kaydet"}})
            ' HttpClient follows redirects by default, so the final request URI shows where the
            ' save ended up.
            Assert.EndsWith("/haberekle.aspx", answer.RequestMessage.RequestUri.AbsolutePath)
            ' The leading and trailing spaces of "  Yeni baslik " must be trimmed before the value
            ' is stored.
            Assert.Contains("<td>2</td><td>Yeni baslik</td><td>Detay</td><td>0</td><td>Veli</td><td>Ajans</td>", Client.GetStringAsync("webform1.aspx").Result)
        Finally
            ' The original bytes are restored even when an assert fails, so later tests still see
            ' the two seed items.
            IO.File.WriteAllBytes(Data, before)
        End Try
    End Sub

    <Fact>
    Public Sub EditClearEmptiesBoxesAndWritesNothing()
        Dim before = IO.File.ReadAllBytes(Data)
        ' Only Button2 is posted, without gonder, so the save handler must not run.
        Dim page = PostBack("h_duzenle.aspx?id=2", New Dictionary(Of String, String) From {{"Button2", "Temizle"}}).Content.ReadAsStringAsync().Result
        Assert.Contains("value=""2"" name=""tid""", page)
        For Each value In {"Yarin", "Sehirde", "Ayse", "Meteoroloji", "value=""1"""}
            Assert.DoesNotContain(value, page)
        Next
        ' The file must be identical byte for byte, which proves that clearing wrote nothing.
        Assert.Equal(before, IO.File.ReadAllBytes(Data))
    End Sub

    <Fact>
    Public Sub AddAppendsItemWithNextId()
        Dim before = IO.File.ReadAllBytes(Data)
        Try
            ' Posting the "ekle" field raises ekle_Click. The seed's largest id is 2, so the new
            ' item gets id 3. The redirect is followed, so the answer is the list page.
            Dim answer = PostBack("haberekle.aspx", New Dictionary(Of String, String) From {
                {"baslik", " Ek haber "}, {"detay", "D"}, {"haber_gorun", "1"}, {"ekleyen", "Can"}, {"kaynak", "Ajans"}, {"ekle", "Ekle"}})
            Dim page = answer.Content.ReadAsStringAsync().Result
            Assert.Contains("Sitemizde 3 &nbsp;", page)
            Assert.Contains("<td>3</td><td>Ek haber</td><td>D</td><td>1</td><td>Can</td><td>Ajans</td>", page)
        Finally
            IO.File.WriteAllBytes(Data, before)
        End Try
    End Sub
End Class
