''' <summary>
''' Prints the content named by the second argument from the ContentService at the address in the first.
''' </summary>
Module Program

    Sub Main(ByVal args As String())
        Dim factory As New ChannelFactory(Of ContentServiceSoap)(New BasicHttpBinding(), New EndpointAddress(args(0)))
        Dim client = factory.CreateChannel()
        Dim request As New GetContentRequest With {.Body = New GetContentRequestBody With {.contentName = args(1)}}
        Dim response = client.EndGetContent(client.BeginGetContent(request, Nothing, Nothing))
        Console.WriteLine(response.Body.GetContentResult)
    End Sub

End Module
