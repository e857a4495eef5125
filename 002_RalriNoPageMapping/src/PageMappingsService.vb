' Maps page addresses between Silverlight and HTML forms through script-callable web methods, each
' forwarding to one shared controller. That controller's type is named by the
' PageMappingsController app setting, and it is created on first use and then reused.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Configuration
Imports System.Web.Services
Imports System.Web.Script.Services

''' <summary>
''' PageMappingsService
''' </summary>
<WebService(Namespace:="http://pagemappings.example/PageMappings/07/2009/")> _
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
<Global.System.Web.Script.Services.ScriptService()> _
Public Class PageMappingsService
    Inherits System.Web.Services.WebService

    Private Shared _ctrl As BasePageMappingsController
    Public Shared ReadOnly Property Controller() As BasePageMappingsController
        Get
            If _ctrl Is Nothing Then
                ' If the setting names no resolvable type, GetType returns Nothing and
                ' CreateInstance throws; a type not deriving from BasePageMappingsController fails
                ' the cast.
                _ctrl = CType(System.Activator.CreateInstance(Type.[GetType](WebConfigurationManager.AppSettings("PageMappingsController"))), BasePageMappingsController)
            End If
            Return _ctrl
        End Get
    End Property

    <WebMethod()> _
    Public Function GetHtmlUrl(ByVal silverlightUrl As String) As String
        Return Controller.GetHtmlUrl(silverlightUrl)
    End Function

    <WebMethod()> _
    Public Function GetSilverlightUrl(ByVal htmlUrl As String) As String
        Return Controller.GetSilverlightUrl(htmlUrl)
    End Function

    ''' <summary>
    ''' Without a WebMethod attribute, this is not exposed as a service operation.
    ''' </summary>
    Public Function GetHtmlSiteMapEntries() As List(Of PageMappingInfo)
        Return Controller.GetHtmlSiteMapEntries()
    End Function

End Class
