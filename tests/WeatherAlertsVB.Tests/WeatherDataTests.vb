Imports System.Reflection

''' <summary>
''' Every test serves its own stations, and Dispose deletes the data file after each one.
''' </summary>
Public Class WeatherDataTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Withdraw()
    End Sub

    Private Shared Sub AssertAllNA(ByVal data As WeatherData)
        Assert.False(data.Success)
        ' All eleven text fields must read N/A whenever Success is False.
        For Each value As String In {data.Location, data.TimeRecorded, data.WindSpeed, data.Visibility, data.SkyConditions, data.Temperature,
                                     data.WindChill, data.DewPoint, data.RelativeHumidity, data.AirPressure, data.PressureTrend}
            Assert.Equal("N/A", value)
        Next
    End Sub

    <Fact>
    Public Sub ReadsEveryReadingWithTheTwoWindsByPosition()
        Serve(Station("Alpha"))
        Dim data As New WeatherData(Country, "Alpha")
        Assert.True(data.Success)
        ' The two Wind elements land in WindSpeed and WindChill by their order.
        Assert.Equal({"Alpha, Testland", "10:00", "from the N at 5 MPH", "7 miles", "clear", "50 F", "Windchill: 45 F", "40 F", "70%", "30.00 in. Hg", "rising"},
                     {data.Location, data.TimeRecorded, data.WindSpeed, data.Visibility, data.SkyConditions, data.Temperature,
                      data.WindChill, data.DewPoint, data.RelativeHumidity, data.AirPressure, data.PressureTrend})
    End Sub

    <Fact>
    Public Sub AMissingReadingIsNAAndAMissingTendencyIsUnchanged()
        Dim shifted As XElement = Station("Alpha", tendency:=Nothing)
        ' Removing Visibility moves every later element up one place. WindSpeed still reads
        ' correctly, while WindChill falls to N/A instead of picking up the second Wind.
        shifted.Element("Visibility").Remove()
        Serve(shifted)
        Dim data As New WeatherData(Country, "Alpha")
        Assert.True(data.Success)
        Assert.Equal("N/A", data.Visibility)
        Assert.Equal("from the N at 5 MPH", data.WindSpeed)
        Assert.Equal("N/A", data.WindChill)
        Assert.Equal("Unchanged", data.PressureTrend)
    End Sub

    <Fact>
    Public Sub FailuresGiveNA()
        Serve(Station("Gamma", status:="Failure"))
        ' This covers three failures: a city the served data lacks, a station whose status is
        ' Failure, and an empty country.
        AssertAllNA(New WeatherData(Country, "Nowhere"))
        AssertAllNA(New WeatherData(Country, "Gamma"))
        AssertAllNA(New WeatherData("", "Gamma"))
        Dim server As Object =
            GetType(WeatherData).GetField("_server", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim url As String = server.Url
        ' The client is aimed at a local address where the tests serve nothing, and the reading
        ' must still come back all N/A rather than throw.
        server.Url = "http://127.0.0.1:9/GlobalWeather.asmx"
        Try
            AssertAllNA(New WeatherData(Country, "Gamma"))
        Finally
            server.Url = url
        End Try
    End Sub

    <Fact>
    Public Sub NoteWorthyChangeComparesTheReadingsButNotTheTime()
        Serve(Station("Alpha"))
        Dim first As New WeatherData(Country, "Alpha")
        ' An empty start against a good reading counts as a change, as at the program's first
        ' poll.
        Assert.True(WeatherData.NoteWorthyChange(New WeatherData(Nothing, Nothing), first))
        Assert.False(WeatherData.NoteWorthyChange(first, New WeatherData(Country, "Alpha")))
        ' A failed reading is never a change, so a failed poll cannot replace good results.
        Assert.False(WeatherData.NoteWorthyChange(first, New WeatherData(Country, "Nowhere")))
        ' A change in time and tendency alone doesn't count, but a new temperature does.
        Serve(Station("Alpha", time:="11:00", tendency:="falling"))
        Assert.False(WeatherData.NoteWorthyChange(first, New WeatherData(Country, "Alpha")))
        Serve(Station("Alpha", temperature:="60 F"))
        Assert.True(WeatherData.NoteWorthyChange(first, New WeatherData(Country, "Alpha")))
    End Sub
End Class
