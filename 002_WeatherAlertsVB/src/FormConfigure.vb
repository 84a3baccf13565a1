''' <summary>
''' Asks for the country, the city and the poll interval in minutes. Find cities lists the service's
''' cities for the country typed.
''' </summary>
Public Class FormConfigure
    Inherits Form

    ''' <summary>
    ''' The tests look up controls through Controls(name) by these Name values.
    ''' </summary>
    Private ReadOnly textCountry As New TextBox With {.Name = "textCountry"}
    Private ReadOnly comboCity As New ComboBox With {.Name = "comboCity"}
    ''' <summary>
    ''' The interval is bounded to 1 through 1440 minutes, and setting Value outside that range
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Private ReadOnly numericInterval As New NumericUpDown With {.Name = "numericInterval", .Minimum = 1, .Maximum = 1440}

    Public Sub New(ByVal current As WeatherAlertSettings)
        Me.Text = "Configure Weather Alerts"
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.ClientSize = New Size(380, 140)
        Dim buttonFindCities As New Button With {.Name = "buttonFindCities", .Text = "Find cities", .Location = New Point(290, 8), .Width = 80}
        Dim okButton As New Button With {.Text = "OK", .DialogResult = Windows.Forms.DialogResult.OK, .Location = New Point(200, 105)}
        Dim cancelButton As New Button With {.Text = "Cancel", .DialogResult = Windows.Forms.DialogResult.Cancel, .Location = New Point(290, 105)}
        AddHandler buttonFindCities.Click, AddressOf FindCities
        Me.AcceptButton = okButton
        Me.CancelButton = cancelButton
        Dim row As Integer = 0
        ' Each input goes on its own row, 30 pixels apart, beside a label taken from the inline
        ' array at the same index. Row 2, the interval, is narrower.
        For Each input As Control In New Control() {textCountry, comboCity, numericInterval}
            Me.Controls.Add(New Label With {.Text = {"Country", "City", "Interval (minutes)"}(row), .Location = New Point(8, 12 + row * 30), .AutoSize = True})
            input.Location = New Point(120, 8 + row * 30)
            input.Width = If(row = 2, 60, 160)
            row += 1
        Next
        Me.Controls.AddRange(New Control() {textCountry, comboCity, numericInterval, buttonFindCities, okButton, cancelButton})
        textCountry.Text = current.Country
        comboCity.Text = current.City
        ' Math.Max lifts a saved interval of 0 or less to the minimum of 1. Only the lower bound
        ' is raised here.
        numericInterval.Value = Math.Max(1, current.Interval)
    End Sub

    ''' <summary>
    ''' Each read builds a new settings object from the controls, and ApplicationMain reads it only
    ''' after OK.
    ''' </summary>
    Public ReadOnly Property Settings() As WeatherAlertSettings
        Get
            Dim result As New WeatherAlertSettings
            result.Country = textCountry.Text
            result.City = comboCity.Text
            result.Interval = CInt(numericInterval.Value)
            Return result
        End Get
    End Property

    Private Sub FindCities(ByVal sender As Object, ByVal e As EventArgs)
        Dim stations As New WeatherStationCollection(textCountry.Text)
        ' A WebException shows its message and keeps any cities already added. Other failures,
        ' such as text that LoadXml cannot parse, are not caught here.
        Try
            Dim cities As New Xml.XmlDocument
            cities.LoadXml(New net.webservicex.GlobalWeather().GetCitiesByCountry(textCountry.Text))
            ' The service answers with XML as a string, and each City element under a Table
            ' element, at any depth, adds one city.
            For Each city As Xml.XmlNode In cities.SelectNodes("//Table/City")
                stations.AddCity(city.InnerText)
            Next
        Catch ex As System.Net.WebException
            MessageBox.Show(ex.Message, Me.Text)
        End Try
        ' The list is cleared and refilled even after a failed lookup, so old cities never linger.
        comboCity.Items.Clear()
        For Each city As String In stations.GetCities()
            comboCity.Items.Add(city)
        Next
        ' Selecting the first city also replaces whatever was typed in the combo box.
        If comboCity.Items.Count > 0 Then comboCity.SelectedIndex = 0
    End Sub
End Class
