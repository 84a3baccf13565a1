' Holds the city, country and update interval, and persists them as XML in the user's
' application-data folder. LoadFromFile deserializes that file when it exists; otherwise it
' returns a default value with Nothing strings and a zero interval. SaveToFile serializes the
' current value back to the same path.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Public Structure WeatherAlertSettings

#Region "Constants"
    Private Const CONFIG_FILE_NAME As String = "WeatherAlertSettings.xml"
    ''' <summary>
    ''' Computed once, when the structure is first used, from the current user's application-data
    ''' folder.
    ''' </summary>
    Private Shared ReadOnly ConfigPath As String = _
        String.Format("{0}\{1}", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), CONFIG_FILE_NAME)
#End Region

#Region "Configuration properties"
    Private _city As String
    Public Property City() As String
        Get
            Return _city
        End Get
        Set(ByVal Value As String)
            _city = Value
        End Set
    End Property

    Private _country As String
    Public Property Country() As String
        Get
            Return _country
        End Get
        Set(ByVal Value As String)
            _country = Value
        End Set
    End Property

    Private _interval As Integer
    Public Property Interval() As Integer
        Get
            Return _interval
        End Get
        Set(ByVal Value As Integer)
            _interval = Value
        End Set
    End Property

#End Region

#Region "Methods"

    Public Shared Function LoadFromFile() As WeatherAlertSettings

        If File.Exists(ConfigPath) Then
            Dim fs As FileStream

            Try
                fs = New FileStream(ConfigPath, FileMode.Open)
                Dim reader As New XmlTextReader(fs)
                ' Clearing the resolver keeps the reader from resolving external DTDs or entities
                ' referenced by the file.
                reader.XmlResolver = Nothing
                Dim deserializer As New XmlSerializer(GetType(WeatherAlertSettings))
                ' Returning from inside Try still runs Finally, so the stream is closed whether
                ' deserialization succeeds or throws. Exceptions reach the caller.
                Return DirectCast(deserializer.Deserialize(reader), WeatherAlertSettings)
            Finally
                If Not (fs Is Nothing) Then
                    fs.Close()
                End If
            End Try

        End If

        ' Returns the default value when no settings file exists yet.
        Return New WeatherAlertSettings
    End Function

    Public Sub SaveToFile()
        ' StreamWriter creates the file or truncates an existing one. Using closes it even if
        ' Serialize throws.
        Using sw As New StreamWriter(ConfigPath)
            Dim Serializer As New XmlSerializer(GetType(WeatherAlertSettings))
            Serializer.Serialize(sw, Me)
        End Using
    End Sub

#End Region

End Structure
