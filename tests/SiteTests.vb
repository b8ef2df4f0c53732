' Tests against the running site (./start.sh): PORT as for the start, 8080 by default.
Public Class SiteTests
    Shared ReadOnly Client As New HttpClient With {
        .BaseAddress = New Uri("http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080") & "/")}

    <Fact>
    Public Sub ListShowsCountAndItemsInIdOrder()
        Dim page = Client.GetStringAsync("webform1.aspx").Result
        Assert.Contains("Sitemizde 2 &nbsp;Haber Bulunmaktadir", page)
        Assert.Matches("(?s)<td>1</td><td>Site acildi</td>.*<td>2</td><td>Yarin hava yagmurlu</td>", page)
    End Sub
End Class
