''' <summary>
''' The site's entry page, and the Application_Start that hands the connection string to Product.
''' </summary>
Public Class DefaultPageTests
    Private Shared ReadOnly Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = New Uri("http://127.0.0.1:8080/")}

    <Fact>
    Public Async Function RootRedirectsToTheProductGrid() As Task
        Dim root = Await Client.GetAsync("/")
        Assert.Equal(HttpStatusCode.Found, root.StatusCode)
        Assert.Equal("/product.aspx", root.Headers.Location.ToString())

        ' The grid is filled only when Application_Start gave Product its connection string.
        Dim list = Await Client.GetAsync(root.Headers.Location)
        Assert.Equal(HttpStatusCode.OK, list.StatusCode)
        Assert.Contains("id=""datagrid""", Await list.Content.ReadAsStringAsync())
    End Function
End Class
