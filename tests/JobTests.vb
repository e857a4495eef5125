''' <summary>
''' The jobs of ../shared/JOBS.md against the host that start.sh runs on 127.0.0.1:$PORT.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Base address of the host under test; when the PORT environment variable is set, it replaces
    ''' the default port.
    ''' </summary>
    Private Shared ReadOnly Host As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080")
    ''' <summary>
    ''' Goes four directory levels up from the test binary, and serves as the root for the app and
    ''' stub file paths.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.GetFullPath(AppDomain.CurrentDomain.BaseDirectory & "/../../../../")
    ''' <summary>
    ''' Serves both as the XML namespace of the SOAP result element and inside the quoted SOAPAction
    ''' header, so it must match the service's namespace exactly.
    ''' </summary>
    Private Const Ns As String = "http://pagemappings.example/PageMappings/07/2009/"

    ''' <summary>
    ''' Posts body to the page mappings service, appending path for script-method calls; the
    ''' SOAPAction header is added only when one is given. UploadString throws on an error status,
    ''' so a failing call fails the test.
    ''' </summary>
    Private Shared Function Post(ByVal path As String, ByVal contentType As String, ByVal body As String, Optional ByVal soapAction As String = Nothing) As String
        Using client As New WebClient()
            client.Headers("Content-Type") = contentType
            If soapAction IsNot Nothing Then client.Headers("SOAPAction") = soapAction
            Return client.UploadString(Host & "/PageMappingsService.asmx" & path, body)
        End Using
    End Function

    ''' <summary>
    ''' Wraps the URL in a SOAP envelope, posts it to the service root and returns the text of the
    ''' single GetHtmlUrlResult element; Single throws if the reply holds none or several.
    ''' </summary>
    Private Shared Function GetHtmlUrlOverSoap(ByVal silverlightUrl As String) As String
        Dim envelope = <Envelope xmlns="http://schemas.xmlsoap.org/soap/envelope/"><Body><GetHtmlUrl xmlns="http://pagemappings.example/PageMappings/07/2009/"><silverlightUrl><%= silverlightUrl %></silverlightUrl></GetHtmlUrl></Body></Envelope>
        ' The SOAPAction value is sent wrapped in literal double quotes.
        Return XDocument.Parse(Post("", "text/xml", envelope.ToString(), """" & Ns & "GetHtmlUrl""")).Descendants(XName.Get("GetHtmlUrlResult", Ns)).Single().Value
    End Function

    <Fact>
    Public Sub GetHtmlUrlAnswersOverSoapOnTheInputsHost()
        Assert.Equal("http://example.test/Home.aspx", GetHtmlUrlOverSoap("http://example.test/Default.aspx#/Home"))
    End Sub

    <Fact>
    Public Sub GetHtmlUrlTakesTheFirstMatchInNumericOrder()
        Assert.Equal("http://example.test/About.aspx", GetHtmlUrlOverSoap("http://example.test/Default.aspx#/About"))
    End Sub

    <Fact>
    Public Sub GetSilverlightUrlAnswersOverJsonAndEmptyForNoMatch()
        ' The JSON reply wraps the return value in a "d" property; an unknown HTML URL yields an
        ' empty string rather than null.
        Assert.Equal("{""d"":""http://example.test/Default.aspx#/About""}", Post("/GetSilverlightUrl", "application/json", "{""htmlUrl"":""http://example.test/About.aspx""}"))
        Assert.Equal("{""d"":""""}", Post("/GetSilverlightUrl", "application/json", "{""htmlUrl"":""http://example.test/Unknown.aspx""}"))
    End Sub

    <Fact>
    Public Sub GetHtmlSiteMapEntriesListsEveryMappingInNumericOrder()
        Dim appRoot = Root & "002_RalriNoPageMapping/src"
        ' Copies this test assembly into the app's bin folder so the hosted domain can load
        ' ServerCode; True overwrites a copy left by an earlier run.
        File.Copy(AppDomain.CurrentDomain.BaseDirectory & "/Tests.dll", appRoot & "/bin/Tests.dll", True)
        ' Runs ServerCode inside a hosted ASP.NET domain rooted at the app folder; calls go
        ' through a cross-domain proxy, which is why ServerCode derives from MarshalByRefObject.
        Dim code = CType(ApplicationHost.CreateApplicationHost(GetType(ServerCode), "/", appRoot), ServerCode)
        ' Order 10 comes after 2, so entries are expected in numeric rather than text order; the
        ' empty Silverlight field leaves a double space.
        Assert.Equal({"1 /Home.aspx /Default.aspx#/Home weekly 2009-07-01 1.0",
                      "2 /About.aspx /Default.aspx#/About monthly 2009-07-15 0.5",
                      "10 /Default.aspx  daily 2009-07-20 0.8"}, code.SiteMapEntries())
    End Sub

    <Fact>
    Public Sub GetContentAnswersTheNamedContentOrAFault()
        Dim client = New ChannelFactory(Of ContentServiceSoap)(New BasicHttpBinding(), New EndpointAddress(Host & "/ContentService/ContentService.asmx")).CreateChannel()
        ' Makes a blocking call through the contract's Begin/End pair.
        Dim contentOf = Function(name As String) client.EndGetContent(client.BeginGetContent(New GetContentRequest With {.Body = New GetContentRequestBody With {.contentName = name}}, Nothing, Nothing)).Body.GetContentResult
        Assert.Equal(File.ReadAllText(Root & "stubs/ContentService/App_Data/About.html"), contentOf("About"))
        ' The stub's ArgumentException for an unknown name reaches the client as a SOAP fault.
        Assert.Throws(Of FaultException)(Function() contentOf("Missing"))
    End Sub

End Class

''' <summary>
''' Server code of the web app, run inside its ASP.NET application domain.
''' </summary>
Public Class ServerCode
    Inherits MarshalByRefObject

    Public Function SiteMapEntries() As String()
        ' Supplies a current HTTP context backed by a dummy worker request, so service code
        ' reading HttpContext.Current has one outside a real request.
        HttpContext.Current = New HttpContext(New SimpleWorkerRequest("", "", TextWriter.Null))
        ' Turns each entry into a space-joined line with the date as year-month-day, so the test
        ' compares plain strings.
        Return New PageMappingsService().GetHtmlSiteMapEntries().Select(Function(entry) String.Join(" ", entry.Order, entry.HtmlUrl, entry.SilverlightUrl, entry.ChangeFrequency, entry.LastModified.ToString("yyyy-MM-dd"), entry.Priority)).ToArray()
    End Function

End Class
