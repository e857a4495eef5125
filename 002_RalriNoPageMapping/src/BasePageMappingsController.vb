''' <summary>
''' Base for controllers that map page URLs between Silverlight and HTML forms and list HTML site
''' map entries; its shared helper rebuilds an absolute URL from the input's host and a mapped path.
''' </summary>
Public MustInherit Class BasePageMappingsController

    Public MustOverride Function GetHtmlUrl(ByVal silverlightUrl As String) As String

    Public MustOverride Function GetSilverlightUrl(ByVal htmlUrl As String) As String

    Public MustOverride Function GetHtmlSiteMapEntries() As List(Of PageMappingInfo)

    Protected Shared Function FormatUrl(ByVal inputUrl As String, ByVal mappings As IEnumerable(Of String)) As String

        Dim url As String = String.Empty

        ' An empty first entry counts as no match, even when later entries are non-empty.
        If mappings IsNot Nothing AndAlso Not String.IsNullOrEmpty(mappings.FirstOrDefault) Then
            ' Empty result when nothing matches; a relative URL throws UriFormatException here.
            Dim uri As New Uri(inputUrl)
            url = String.Format("{0}{1}{2}{3}", uri.Scheme, Uri.SchemeDelimiter, uri.Authority, mappings.FirstOrDefault)
        End If

        Return url
    End Function
End Class
