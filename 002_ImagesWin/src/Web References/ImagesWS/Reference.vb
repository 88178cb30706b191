Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ImagesWS

    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Web.Services.WebServiceBindingAttribute(Name:="cImagesSoap", [Namespace]:="http://tempuri.org/")> _
    Partial Public Class cImages
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' The endpoint comes from the application settings, so the service address can change
        ''' without a rebuild.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.Url = Global.ImagesWin.My.MySettings.Default.ImagesWin_ImagesWS_cImages
        End Sub

        ''' <summary>
        ''' The SOAP action, the namespaces and the wrapped literal style must match what the
        ''' service's binding expects for the call to be recognized.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ReturnImages", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ReturnImages(ByVal category As Integer) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' Invoke serializes category into the request body. It returns the response's output
            ' values in order, with the return value at index 0.
            Dim results() As Object = Me.Invoke("ReturnImages", New Object() {category})
            ' The XmlElement attribute on the return type makes the serializer decode the base64
            ' text into this byte array.
            Return CType(results(0), Byte())
        End Function
    End Class
End Namespace
