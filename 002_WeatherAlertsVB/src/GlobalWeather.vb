Option Strict On
Option Explicit On
Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Web.Services.Protocols

Namespace net.webservicex

    ''' <summary>
    ''' SOAP client of the GlobalWeather web service, at the address that the program's settings give.
    ''' </summary>
    <WebServiceBinding(Name:="GlobalWeatherSoap", [Namespace]:="http://www.webserviceX.NET")> _
    Public Class GlobalWeather
        Inherits SoapHttpClientProtocol

        Public Sub New()
            ' The address comes from the application settings rather than the code, and a test can
            ' still change Url on an instance.
            Me.Url = Global.WeatherAlerts_VB.My.MySettings.Default.WeatherAlerts_VB_net_webservicex_GlobalWeather
        End Sub

        ''' <summary>
        ''' The binding is document/literal wrapped: the two parameters travel as child elements of
        ''' a GetWeather element in the service namespace, under the SOAPAction given first.
        ''' </summary>
        <SoapDocumentMethod("http://www.webserviceX.NET/GetWeather", RequestNamespace:="http://www.webserviceX.NET", ResponseNamespace:="http://www.webserviceX.NET", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function GetWeather(ByVal CityName As String, ByVal CountryName As String) As String
            ' Invoke returns the response's results as an object array, and element 0 is the
            ' method's string result. The city is sent before the country.
            Return CStr(Me.Invoke("GetWeather", New Object() {CityName, CountryName})(0))
        End Function

        <SoapDocumentMethod("http://www.webserviceX.NET/GetCitiesByCountry", RequestNamespace:="http://www.webserviceX.NET", ResponseNamespace:="http://www.webserviceX.NET", Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function GetCitiesByCountry(ByVal CountryName As String) As String
            ' FormConfigure parses this string with LoadXml, so it carries an XML document as
            ' text.
            Return CStr(Me.Invoke("GetCitiesByCountry", New Object() {CountryName})(0))
        End Function
    End Class
End Namespace
