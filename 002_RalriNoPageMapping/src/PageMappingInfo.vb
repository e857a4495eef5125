''' <summary>
''' Plain data holder for one page mapping: its two URLs, ordering and sitemap fields.
''' </summary>
Public Class PageMappingInfo

    Public Property ChangeFrequency As String
    Public Property HtmlUrl As String
    Public Property LastModified As Date
    Public Property Order As Integer
    Public Property Priority As String
    Public Property SilverlightUrl As String

End Class
