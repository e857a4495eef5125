''' <summary>
''' Stands in for the ContentService server, which is not part of this project: GetContent answers
''' the text of App_Data/[contentName].html, and a SOAP fault for an unknown name.
''' </summary>
<WebService(Namespace:="http://www.contoso.example/SeoMvc/ContentService/07/2009/")> _
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
Public Class ContentService
    Inherits WebService

    <WebMethod()> _
    Public Function GetContent(ByVal contentName As String) As String
        Dim contentPath = Server.MapPath("~/App_Data/" & Path.GetFileName(contentName) & ".html")
        If Not File.Exists(contentPath) Then Throw New ArgumentException("Unknown content: " & contentName)
        Return File.ReadAllText(contentPath)
    End Function

End Class
