Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Web.Configuration
Imports System.Xml.Linq

Public Class XmlPageMappingsController
    Inherits BasePageMappingsController

    Private Function GetFilePath() As String
        ' Resolved through the current request, so these methods fail outside an HTTP request.
        Return HttpContext.Current.Server.MapPath(WebConfigurationManager.AppSettings("PageMappingsXmlFilePath"))
    End Function

    Public Overrides Function GetHtmlUrl(ByVal silverlightUrl As String) As String

        ' The file is reloaded on every call, so edits apply without a restart.
        Dim mappingDoc = XDocument.Load(GetFilePath())

        ' Case-insensitive suffix match: an empty silverlightUrl attribute matches every address,
        ' and a missing one throws. Mappings sort by their order attribute as a number, and
        ' the first match wins.
        Dim htmlUrls = From mapping In mappingDoc.Elements("PageMappings").Elements("PageMapping") Where silverlightUrl.ToLowerInvariant.EndsWith(mapping.@silverlightUrl.ToLowerInvariant) Order By CInt(mapping.@order) Select mapping.@htmlUrl

        Return FormatUrl(silverlightUrl, htmlUrls)
    End Function

    Public Overrides Function GetSilverlightUrl(ByVal htmlUrl As String) As String

        Dim mappingDoc = XDocument.Load(GetFilePath())

        Dim silverlightUrls = From mapping In mappingDoc.Elements("PageMappings").Elements("PageMapping") Where htmlUrl.ToLowerInvariant.EndsWith(mapping.@htmlUrl.ToLowerInvariant) Order By CInt(mapping.@order) Select mapping.@silverlightUrl

        Return FormatUrl(htmlUrl, silverlightUrls)
    End Function

    Public Overrides Function GetHtmlSiteMapEntries() As List(Of PageMappingInfo)

        Dim mappingDoc = XDocument.Load(GetFilePath())

        ' Sorted by order as a number; an unparseable lastModified or order throws.
        Dim siteMapEntries = From mapping In mappingDoc.Elements("PageMappings").Elements("PageMapping") Order By CInt(mapping.@order) Select New PageMappingInfo With {.ChangeFrequency = mapping.@changeFrequency, .HtmlUrl = mapping.@htmlUrl, .LastModified = CDate(mapping.@lastModified), .Order = CInt(mapping.@order), .Priority = mapping.@priority, .SilverlightUrl = mapping.@silverlightUrl}

        Return siteMapEntries.ToList
    End Function

End Class
