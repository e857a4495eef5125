Imports System.ServiceModel



''' <summary>
''' Declares the client-side WCF contract for one SOAP operation, GetContent, which takes a content
''' name and returns a string. A caller builds a GetContentRequest whose Body holds a
''' GetContentRequestBody with contentName set, then passes it to BeginGetContent. The caller then
''' passes the returned IAsyncResult to EndGetContent, and the string arrives in the response's
''' Body.GetContentResult.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.contoso.example/SeoMvc/ContentService/07/2009/", ConfigurationName:="ContentService.ContentServiceSoap")>  _
Public Interface ContentServiceSoap
    
    ''' <summary>
    ''' AsyncPattern pairs this with EndGetContent as one GetContent operation; ReplyAction "*"
    ''' accepts replies with any action.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://www.contoso.example/SeoMvc/ContentService/07/2009/GetContent", ReplyAction:="*")>  _
    Function BeginGetContent(ByVal request As GetContentRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
    
    ''' <summary>
    ''' Takes the IAsyncResult returned by BeginGetContent; needs no attribute of its own.
    ''' </summary>
    Function EndGetContent(ByVal result As System.IAsyncResult) As GetContentResponse
End Interface

<System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Partial Public Class GetContentRequest
    
    ''' <summary>
    ''' Because the message is unwrapped, this member is serialized directly as the GetContent body
    ''' element in the service namespace.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetContent", [Namespace]:="http://www.contoso.example/SeoMvc/ContentService/07/2009/")>  _
    Public Body As GetContentRequestBody
End Class

<System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://www.contoso.example/SeoMvc/ContentService/07/2009/")>  _
Partial Public Class GetContentRequestBody
    
    ''' <summary>
    ''' With EmitDefaultValue false, a Nothing contentName is left out of the message rather than
    ''' sent as an empty or nil element.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
    Public contentName As String
End Class

<System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
Partial Public Class GetContentResponse
    
    ''' <summary>
    ''' The unwrapped GetContentResponse body element is read straight into this member.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetContentResponse", [Namespace]:="http://www.contoso.example/SeoMvc/ContentService/07/2009/")>  _
    Public Body As GetContentResponseBody
End Class

<System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://www.contoso.example/SeoMvc/ContentService/07/2009/")>  _
Partial Public Class GetContentResponseBody
    
    ''' <summary>
    ''' If the reply omits this element, GetContentResult stays Nothing.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
    Public GetContentResult As String
End Class
