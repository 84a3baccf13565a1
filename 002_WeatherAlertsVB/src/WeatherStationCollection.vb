' Keeps one country name and its list of city names, storing each city once and handing the list
' out for enumeration.
Option Strict On
Option Explicit On 
Public Class WeatherStationCollection
    Private _cities As ArrayList = New ArrayList
    Private ReadOnly _country As String


    Public Sub New(ByVal Country As String)
        Me._country = Country
    End Sub

    Public Sub AddCity(ByVal City As String)
        ' Contains compares by string Equals, so the check is case-sensitive and "Paris" and
        ' "paris" are both kept.
        If Not _cities.Contains(City) Then
            _cities.Add(City)
        End If
    End Sub

    Public Function GetCities() As IEnumerable
        Return _cities
    End Function
End Class
