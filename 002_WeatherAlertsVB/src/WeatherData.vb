' Holds one reading of current weather for a city, fetched in the constructor from a web-service
' proxy and parsed from the XML string it returns. Every value is a string, and anything
' unavailable becomes "N/A". Success is true only when the reply's Status is "Success". Empty
' input, a "Data Not Found" reply, a non-Success status or a WebException each set every field to
' "N/A". NoteWorthyChange compares two readings so callers can decide whether a new one is worth
' reporting.
Option Strict On
Option Explicit On 
Imports System.Xml

''' <summary>
''' As a Structure, a default instance has Nothing in every string field and Success False;
''' Object.Equals in NoteWorthyChange handles those Nothing values.
''' </summary>
Public Structure WeatherData
    ''' <summary>
    ''' One proxy is created for the type and reused by every constructor call.
    ''' </summary>
    Private Shared _server As New WeatherAlerts_VB.net.webservicex.GlobalWeather
    Private ReadOnly _skyConditions As String
    Private ReadOnly _dewpoint As String
    Private ReadOnly _location As String
    Private ReadOnly _pressure As String
    Private ReadOnly _pressureTrend As String
    Private ReadOnly _relativeHumidity As String
    Private ReadOnly _success As Boolean
    Private ReadOnly _temperature As String
    Private ReadOnly _timestamp As String
    Private ReadOnly _visibility As String
    Private ReadOnly _windchill As String
    Private ReadOnly _windspeed As String

    Public Sub New(ByVal country As String, ByVal city As String)
        ' A null or empty country or city returns before any network call.
        If country Is Nothing OrElse country.Length = 0 OrElse city Is Nothing OrElse city.Length = 0 Then
            Me._success = False
            Me._location = "N/A"
            Me._timestamp = "N/A"
            Me._windspeed = "N/A"
            Me._visibility = "N/A"
            Me._skyConditions = "N/A"
            Me._temperature = "N/A"
            Me._windchill = "N/A"
            Me._dewpoint = "N/A"
            Me._relativeHumidity = "N/A"
            Me._pressure = "N/A"
            Me._pressureTrend = "N/A"
            Exit Sub
        End If
        Try
            ' This is a blocking call that takes city first, then country. Only WebException is
            ' caught, so a parse error from LoadXml propagates to the caller.
            Dim result As String = _server.GetWeather(city, country)
            ' When no station matches, the reply is this plain text, not XML, so it must be
            ' checked before parsing.
            If result.Equals("Data Not Found") Then
                Me._success = False
                Me._location = "N/A"
                Me._timestamp = "N/A"
                Me._windspeed = "N/A"
                Me._visibility = "N/A"
                Me._skyConditions = "N/A"
                Me._temperature = "N/A"
                Me._windchill = "N/A"
                Me._dewpoint = "N/A"
                Me._relativeHumidity = "N/A"
                Me._pressure = "N/A"
                Me._pressureTrend = "N/A"
                Exit Sub
            End If
            Dim resultDoc As XmlDocument = New XmlDocument
            resultDoc.LoadXml(result)
            ' If the Status element is missing, ProcessNode gives "N/A", which is not "Success",
            ' so the reading fails.
            Dim statusCode As String = ProcessNode(resultDoc, "//Status")
            If Not statusCode.Equals("Success") Then
                Me._success = False
                Me._location = "N/A"
                Me._timestamp = "N/A"
                Me._windspeed = "N/A"
                Me._visibility = "N/A"
                Me._skyConditions = "N/A"
                Me._temperature = "N/A"
                Me._windchill = "N/A"
                Me._dewpoint = "N/A"
                Me._relativeHumidity = "N/A"
                Me._pressure = "N/A"
                Me._pressureTrend = "N/A"

            Else
                Me._location = ProcessNode(resultDoc, "//Location")
                Me._timestamp = ProcessNode(resultDoc, "//Time")
                ' Wind speed and wind chill are taken by position: the 3rd and 7th children
                ' (indexes 2 and 6) of CurrentWeather. Each must also be named Wind, or the value
                ' is "N/A".
                Me._windspeed = ProcessNode(resultDoc, "Wind", 2)
                Me._visibility = ProcessNode(resultDoc, "//Visibility")
                Me._skyConditions = ProcessNode(resultDoc, "//SkyConditions")
                Me._temperature = ProcessNode(resultDoc, "//Temperature")
                Me._windchill = ProcessNode(resultDoc, "Wind", 6)
                Me._dewpoint = ProcessNode(resultDoc, "//DewPoint")
                Me._relativeHumidity = ProcessNode(resultDoc, "//RelativeHumidity")
                Me._pressure = ProcessNode(resultDoc, "//Pressure")
                Me._pressureTrend = ProcessNode(resultDoc, "//PressureTendency")
                ' A missing PressureTendency element is reported as "Unchanged" rather than "N/A".
                If Me._pressureTrend.Equals("N/A") Then
                    Me._pressureTrend = "Unchanged"
                End If
                Me._success = True
            End If
        Catch e As System.Net.WebException
            Me._success = False
            Me._location = "N/A"
            Me._timestamp = "N/A"
            Me._windspeed = "N/A"
            Me._visibility = "N/A"
            Me._skyConditions = "N/A"
            Me._temperature = "N/A"
            Me._windchill = "N/A"
            Me._dewpoint = "N/A"
            Me._relativeHumidity = "N/A"
            Me._pressure = "N/A"
            Me._pressureTrend = "N/A"
        End Try
    End Sub
    ''' <summary>
    ''' The XPath gives the first matching node anywhere in the document; if none matches, the
    ''' result is "N/A" instead of an exception.
    ''' </summary>
    Private Shared Function ProcessNode(ByVal resultDoc As XmlDocument, ByVal NodePath As String) As String
        Dim targetNode As XmlNode = resultDoc.SelectSingleNode(NodePath)
        If targetNode Is Nothing Then
            Return "N/A"
        Else
            Return targetNode.InnerText
        End If
    End Function

    ''' <summary>
    ''' An index past the end of ChildNodes gives Nothing, and a node with a different name gives
    ''' "N/A". A changed child order therefore shows up as "N/A" rather than the wrong value.
    ''' </summary>
    Private Shared Function ProcessNode(ByVal resultDoc As XmlDocument, ByVal name As String, ByVal ordinal As Integer) As String
        Dim currentConditions As XmlNode = resultDoc.SelectSingleNode("//CurrentWeather")
        If currentConditions Is Nothing Then
            Return "N/A"
        Else
            Dim targetNode As XmlNode = currentConditions.ChildNodes(ordinal)
            If targetNode Is Nothing OrElse Not targetNode.Name.Equals(name) Then
                Return "N/A"
            Else
                Return targetNode.InnerText
            End If
        End If
    End Function

    Public ReadOnly Property AirPressure() As String
        Get
            Return Me._pressure
        End Get
    End Property

    Public ReadOnly Property PressureTrend() As String
        Get
            Return Me._pressureTrend
        End Get
    End Property


    Public ReadOnly Property DewPoint() As String
        Get
            Return Me._dewpoint
        End Get
    End Property

    Public ReadOnly Property Location() As String
        Get
            Return Me._location
        End Get
    End Property


    Public ReadOnly Property RelativeHumidity() As String
        Get
            Return Me._relativeHumidity
        End Get
    End Property

    Public ReadOnly Property SkyConditions() As String
        Get
            Return Me._skyConditions
        End Get
    End Property


    Public ReadOnly Property Success() As Boolean
        Get
            Return Me._success
        End Get
    End Property

    Public ReadOnly Property Temperature() As String
        Get
            Return Me._temperature
        End Get
    End Property

    Public ReadOnly Property TimeRecorded() As String
        Get
            Return Me._timestamp
        End Get
    End Property

    Public ReadOnly Property Visibility() As String
        Get
            Return Me._visibility
        End Get
    End Property


    Public ReadOnly Property WindChill() As String
        Get
            Return Me._windchill
        End Get
    End Property

    Public ReadOnly Property WindSpeed() As String
        Get
            Return Me._windspeed
        End Get
    End Property

    ''' <summary>
    ''' A failed new reading never counts as a change. Otherwise the first differing field returns
    ''' True. TimeRecorded and PressureTrend are not compared, so a new timestamp alone is not
    ''' noteworthy. Example: an old failed reading (all "N/A") and a new successful one differ at
    ''' location, so the result is True.
    ''' </summary>
    Public Shared Function NoteWorthyChange(ByVal oldValue As WeatherData, ByVal newValue As WeatherData) As Boolean
        If newValue.Success Then
            If Not Object.Equals(newValue._location, oldValue._location) Then
                Return True
            End If
            If Not Object.Equals(newValue._windspeed, oldValue._windspeed) Then
                Return True
            End If
            If Not Object.Equals(newValue._visibility, oldValue._visibility) Then
                Return True
            End If
            If Not Object.Equals(newValue._skyConditions, oldValue._skyConditions) Then
                Return True
            End If
            If Not Object.Equals(newValue._temperature, oldValue._temperature) Then
                Return True
            End If
            If Not Object.Equals(newValue._windchill, oldValue._windchill) Then
                Return True
            End If
            If Not Object.Equals(newValue._dewpoint, oldValue._dewpoint) Then
                Return True
            End If
            If Not Object.Equals(newValue._relativeHumidity, oldValue._relativeHumidity) Then
                Return True
            End If
            If Not Object.Equals(newValue._pressure, oldValue._pressure) Then
                Return True
            End If
        End If
        Return False
    End Function
End Structure
