''' <summary>
''' The program: a tray icon with its menu, the saved settings, and a poll of the weather every
''' Interval minutes that keeps and toasts each noteworthy change.
''' </summary>
Public Module ApplicationMain
    Private _settings As WeatherAlertSettings
    ''' <summary>Before the first good reading every field reads "N/A".</summary>
    Private _currentResults As New WeatherData(Nothing, Nothing)
    Friend ReadOnly Report As New FormMain
    Friend ReadOnly TrayIcon As New NotifyIcon
    Private WithEvents PollTimer As New Timer

    Public ReadOnly Property CurrentResults() As WeatherData
        Get
            Return _currentResults
        End Get
    End Property

    Public Sub Main()
        Start()
        Application.Run()
    End Sub

    ''' <summary>Shows the tray icon, then configures first when no country or city is saved.</summary>
    Friend Sub Start()
        TrayIcon.Icon = Report.Icon
        TrayIcon.Text = "Weather Alerts"
        TrayIcon.ContextMenu = New ContextMenu(New MenuItem() { _
            New MenuItem("Show report", Sub() ShowReport(_currentResults)), _
            New MenuItem("Configure", Sub() ConfigureApp()), _
            New MenuItem("Exit", AddressOf ExitApp)})
        TrayIcon.Visible = True
        _settings = WeatherAlertSettings.LoadFromFile()
        If String.IsNullOrEmpty(_settings.Country) OrElse String.IsNullOrEmpty(_settings.City) Then
            ConfigureApp()
        Else
            ApplySettings()
        End If
    End Sub

    ''' <summary>OK saves the settings and applies them at once; Cancel changes nothing.</summary>
    Public Sub ConfigureApp()
        Using dialog As New FormConfigure(_settings)
            If dialog.ShowDialog() = DialogResult.OK Then
                _settings = dialog.Settings
                _settings.SaveToFile()
                ApplySettings()
            End If
        End Using
    End Sub

    Private Sub ApplySettings()
        PollTimer.Interval = Math.Max(1, _settings.Interval) * 60000
        PollTimer.Start()
        CheckWeather()
    End Sub

    Friend Sub CheckWeather() Handles PollTimer.Tick
        Dim newResults As New WeatherData(_settings.Country, _settings.City)
        If WeatherData.NoteWorthyChange(_currentResults, newResults) Then
            _currentResults = newResults
            ToastWindow.ShowToast(String.Format("{0}: {1}, {2}", _settings.City, newResults.Temperature.Trim, newResults.SkyConditions.Trim), _
                newResults, Sub(sender, args) ShowReport(CType(args.ToastArgs, WeatherData)))
        End If
    End Sub

    Private Sub ShowReport(ByVal results As WeatherData)
        Report.Show()
        Report.Activate()
        Report.UpdateWeatherReport(results)
    End Sub

    ''' <summary>
    ''' Ends the message loop without asking the forms, since the report cancels every close to
    ''' stay alive hidden.
    ''' </summary>
    Private Sub ExitApp()
        TrayIcon.Visible = False
        Application.ExitThread()
    End Sub
End Module
