Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Stations of the tests' own, served by the GlobalWeather stand-in from a data file of theirs.</summary>
Friend Module TestStations
    ''' <summary>
    ''' Every served station carries this country, and the tests pass it as the country name.
    ''' </summary>
    Public Const Country As String = "Testland VB"
    ''' <summary>
    ''' The path is resolved five levels up from the test binaries' folder, so it depends on the
    ''' build output sitting at its usual depth.
    ''' </summary>
    Private ReadOnly DataFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/GlobalWeather/App_Data/TestsVB.xml")

    ''' <summary>Readings in the service's order; a tendency of Nothing is left out.</summary>
    Public Function Station(ByVal city As String, Optional ByVal temperature As String = "50 F", Optional ByVal time As String = "10:00",
                            Optional ByVal tendency As String = "rising", Optional ByVal status As String = "Success") As XElement
        ' Element order follows the service's reply. WeatherData reads the two Wind elements by
        ' position: the first as wind speed and the second as windchill.
        Return <Station Country=<%= Country %> City=<%= city %>>
                   <Location><%= city %>, Testland</Location>
                   <Time><%= time %></Time>
                   <Wind>from the N at 5 MPH</Wind>
                   <Visibility>7 miles</Visibility>
                   <SkyConditions>clear</SkyConditions>
                   <Temperature><%= temperature %></Temperature>
                   <Wind>Windchill: 45 F</Wind>
                   <DewPoint>40 F</DewPoint>
                   <RelativeHumidity>70%</RelativeHumidity>
                   <Pressure>30.00 in. Hg</Pressure>
                   <%= If(tendency Is Nothing, Nothing, <PressureTendency><%= tendency %></PressureTendency>) %>
                   <Status><%= status %></Status>
               </Station>
    End Function

    Public Sub Serve(ByVal ParamArray stations As XElement())
        ' Call is needed because a statement cannot begin with an XML literal. Save overwrites the
        ' file, so each Serve replaces every station served before.
        Call <Stations><%= stations %></Stations>.Save(DataFile)
    End Sub

    Public Sub Withdraw()
        ' WeatherDataTests calls this after each test, and ApplicationMainTests calls it at its
        ' end.
        File.Delete(DataFile)
    End Sub
End Module
