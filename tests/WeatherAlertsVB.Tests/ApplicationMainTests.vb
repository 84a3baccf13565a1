Imports System.IO
Imports System.Reflection

''' <summary>
''' One long test walks ApplicationMain's shared module state from the first start to exit, so each
''' step depends on the ones before it.
''' </summary>
Public Class ApplicationMainTests
    Private Shared Function Toasts() As ToastWindow()
        Return Application.OpenForms.OfType(Of ToastWindow).Where(Function(t) t.Visible).ToArray
    End Function

    Private Shared Sub ClickToast(ByVal message As String)
        ' Assert.Single fails unless exactly one toast is visible. The message is read from the
        ' toast's private field, and a left mouse-up stands in for the user's click.
        Dim toast As ToastWindow = Assert.Single(Toasts())
        Assert.Equal(message, GetType(ToastWindow).GetField("_message", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(toast))
        Raise(toast, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    Private Shared Sub Configure(ByVal city As String, ByVal answer As Action(Of FormConfigure))
        ' The answer is registered before the action that opens the dialog, because that dialog
        ' runs modally. The city is typed before the given answer closes it.
        WhenShown(Of FormConfigure)(Sub(dialog)
                                        dialog.Controls("comboCity").Text = city
                                        answer(dialog)
                                    End Sub)
    End Sub

    <Fact>
    Public Sub ConfiguresToastsReportsAndExits()
        Dim config As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(config)
        ' This points the settings at a fresh temporary directory, where the later File.Exists
        ' check expects WeatherAlertSettings.xml. With nothing saved there, Start opens the
        ' configuration dialog.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", config)
        Serve(Station("Alpha"), Station("Beta"))
        Try
            ' The first start opens the configuration; a typed country lists its cities.
            Dim cities As Object() = Nothing
            ' This answers the dialog that Start opens, and Find cities returns the two served
            ' stations here.
            WhenShown(Of FormConfigure)(Sub(dialog)
                                            dialog.Controls("textCountry").Text = Country
                                            DirectCast(dialog.Controls("buttonFindCities"), Button).PerformClick()
                                            cities = DirectCast(dialog.Controls("comboCity"), ComboBox).Items.Cast(Of Object).ToArray
                                            dialog.Controls("comboCity").Text = "Alpha"
                                            DirectCast(dialog.Controls("numericInterval"), NumericUpDown).Value = 5
                                            dialog.AcceptButton.PerformClick()
                                        End Sub)
            ' Start returns after OK, once ApplySettings has run a first CheckWeather, so a toast
            ' is already waiting.
            ApplicationMain.Start()
            Assert.Equal(New Object() {"Alpha", "Beta"}, cities)
            Assert.True(File.Exists(config & "\WeatherAlertSettings.xml"))
            Dim saved As WeatherAlertSettings = WeatherAlertSettings.LoadFromFile()
            ' Interval is compared as text so that the three values fit one string array.
            Assert.Equal({Country, "Alpha", "5"}, {saved.Country, saved.City, saved.Interval.ToString})

            ' A toast shows the reading, and a click on it opens the report.
            ClickToast("Alpha: 50 F, clear")
            Assert.True(Report.Visible)
            Assert.Equal("Temperature is 50 F", Report.labelTemperature.Text)
            ' The station's two Wind elements end up in one label, with the direction first and
            ' the windchill after.
            Assert.Equal("Wind is from the N at 5 MPH, producing a  Windchill: 45 F", Report.labelWind.Text)
            Assert.Equal("Barometer is 30.00 in. Hg, which is rising", Report.labelAirPressure.Text)

            ' An unchanged reading brings no toast; a changed one does.
            ApplicationMain.CheckWeather()
            Assert.Empty(Toasts())
            Serve(Station("Alpha", temperature:="60 F"), Station("Beta"))
            ApplicationMain.CheckWeather()
            ClickToast("Alpha: 60 F, clear")

            ' Update redisplays the last reading.
            Report.labelTemperature.Text = ""
            Raise(Report.linkLabelUpdate, "OnClick", EventArgs.Empty)
            Assert.Equal("Temperature is 60 F", Report.labelTemperature.Text)

            ' Configure on the report opens the dialog again; Cancel changes nothing.
            Configure("Beta", Sub(dialog) dialog.CancelButton.PerformClick())
            Raise(Report.linkLabelConfigure, "OnClick", EventArgs.Empty)
            ' Cancel leaves the saved file untouched, so Alpha is still read back.
            Assert.Equal("Alpha", WeatherAlertSettings.LoadFromFile().City)

            ' A city that the service lacks brings no toast and no crash.
            Configure("Nowhere", Sub(dialog) dialog.AcceptButton.PerformClick())
            Raise(Report.linkLabelConfigure, "OnClick", EventArgs.Empty)
            Assert.Equal("Nowhere", WeatherAlertSettings.LoadFromFile().City)
            Assert.Empty(Toasts())
            Assert.Equal("60 F", ApplicationMain.CurrentResults.Temperature)

            ' The X button hides the report.
            Report.buttonClose.PerformClick()
            Assert.False(Report.Visible)

            ' Exit on the tray menu ends the program, though the report cancels its own close.
            Report.Show()
            ' This stays True unless the 10-second giveUp timer ends the loop first.
            Dim ended As Boolean = True
            Dim clickExit As New Timer With {.Interval = 100}
            AddHandler clickExit.Tick, Sub()
                                           clickExit.Stop()
                                           ' Menu item 2 is Exit, whose ExitThread ends the
                                           ' Application.Run started below.
                                           TrayIcon.ContextMenu.MenuItems(2).PerformClick()
                                       End Sub
            Dim giveUp As New Timer With {.Interval = 10000}
            AddHandler giveUp.Tick, Sub()
                                        ended = False
                                        Application.ExitThread()
                                    End Sub
            clickExit.Start()
            giveUp.Start()
            Application.Run()
            ' The timer is disposed so it cannot fire into a later message loop.
            giveUp.Dispose()
            Assert.True(ended)
            Assert.False(TrayIcon.Visible)
        Finally
            ' This removes the served stations and the saved settings, but the temporary directory
            ' itself stays.
            Withdraw()
            File.Delete(config & "\WeatherAlertSettings.xml")
        End Try
    End Sub
End Class
