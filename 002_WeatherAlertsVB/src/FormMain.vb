' Displays the latest weather report on a form with a see-through background, and lets the user
' drag the form by its background or by any report label. A left-button press records the pointer
' offset and sets a shared moving flag. Each mouse move then shifts the form by how far the
' pointer has travelled from that offset, until a left-button release clears the flag. On load,
' the color of the background image's top-left pixel becomes the transparency key, and the labels
' are filled from ApplicationMain.CurrentResults. Closing only hides the form, so the same
' instance can be shown again.
Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.ComponentModel

Public Class FormMain

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Form Behavior Code"
    ' Allows the mouse to be pressed down over the form, and then moved to another place on the screen, moving the form with it.

#Region "Form-level variables"

    ''' <summary>
    ''' Set by a left-button press on the form or a label, and cleared by a left-button release;
    ''' while it is true, mouse moves relocate the form.
    ''' </summary>
    Private _isMoving As Boolean
    ''' <summary>
    ''' Pointer position in the client coordinates of the control that was pressed; it anchors the
    ''' drag so the same spot stays under the pointer.
    ''' </summary>
    Private XOffset As Integer
    Private YOffset As Integer

#End Region

#Region "Sink Mouse Events for Each Child Control"

    ' Attach these handlers to the MouseDown, MouseUp and MouseMove events for the
    ' labels on the form. This will allow the form to be moved by the 
    ' labels as well as by the form background.

    Private Sub Child_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles labelAirPressure.MouseDown, labelDewPoint.MouseDown, labelVisibility.MouseDown, _
            labelLocation.MouseDown, labelHumidity.MouseDown, _
            labelTemperature.MouseDown, labelSkyConditions.MouseDown, labelWind.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then
            _isMoving = True
            XOffset = e.X
            YOffset = e.Y
        End If
    End Sub

    Private Sub Child_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles labelAirPressure.MouseUp, labelDewPoint.MouseUp, labelVisibility.MouseUp, _
            labelLocation.MouseUp, labelHumidity.MouseUp, _
            labelTemperature.MouseUp, labelSkyConditions.MouseUp, labelWind.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            _isMoving = False
        End If
    End Sub

    Private Sub Child_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles labelAirPressure.MouseMove, labelDewPoint.MouseMove, labelVisibility.MouseMove, _
            labelLocation.MouseMove, labelHumidity.MouseMove, _
            labelTemperature.MouseMove, labelSkyConditions.MouseMove, labelWind.MouseMove
        ' The label moves with the form, so e.X keeps returning to XOffset. For example, a press
        ' at X 10 followed by a move to X 15 shifts the form right by 5, which puts the pointer
        ' back at X 10 within the label.
        If _isMoving Then Me.Location = New Point( _
                Me.Location.X + e.X - XOffset, Me.Location.Y + e.Y - YOffset)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Format arguments are placed by index, so the location text comes out as "Weather data
    ''' updated", a newline, the recorded time, another newline, then "at" and the location.
    ''' </summary>
    Public Sub UpdateWeatherReport(ByVal results As WeatherData)
        Me.labelLocation.Text = String.Format( _
            "Weather data updated{1}{0}{1}at {2}.", results.TimeRecorded, Environment.NewLine, results.Location)
        Me.labelTemperature.Text = String.Format("Temperature is {0}", results.Temperature)
        Me.labelSkyConditions.Text = String.Format("Skies are {0}", results.SkyConditions)
        Me.labelVisibility.Text = String.Format("Current Visibility is {0}", results.Visibility)
        Me.labelAirPressure.Text = String.Format("Barometer is {0}, which is {1}", results.AirPressure, results.PressureTrend)
        Me.labelWind.Text = String.Format("Wind is {0}, producing a  {1}", results.WindSpeed, results.WindChill)
        Me.labelHumidity.Text = String.Format("Relative Humidity is {0}", results.RelativeHumidity)
        Me.labelDewPoint.Text = String.Format("The dewpoint is {0}", results.DewPoint)
        Me.Invalidate()
    End Sub

    Private Sub buttonClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonClose.Click
        ' Hides the form rather than closing it, so the instance and its labels stay available for
        ' reuse.
        Me.Visible = False
    End Sub

    Private Sub linkLabelConfigure_Click(ByVal sender As Object, ByVal e As EventArgs) Handles linkLabelConfigure.Click
        ApplicationMain.ConfigureApp()
    End Sub

    Private Sub linkLabelUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles linkLabelUpdate.Click
        ' Redisplays whatever ApplicationMain.CurrentResults returns at the time of the click.
        UpdateWeatherReport(ApplicationMain.CurrentResults)
    End Sub

#Region " Overrides "

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Me.Visible = False
        MyBase.OnClosing(e)
        ' Cancel is set after the base call, which overrides any Closing handler's choice, so a
        ' close request always just hides the form.
        e.Cancel = True
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Make the background clear
        Dim theImage As Bitmap = Me.BackgroundImage
        ' Assumes a background image is set. Every pixel that matches the corner color becomes
        ' transparent in the image.
        theImage.MakeTransparent(theImage.GetPixel(0, 0))
        ' Reads the same corner pixel again after MakeTransparent and uses its color as the form's
        ' transparency key.
        Me.TransparencyKey = theImage.GetPixel(0, 0)

        UpdateWeatherReport(ApplicationMain.CurrentResults)

        MyBase.OnLoad(e)
    End Sub

    ' Override OnMouseDown, OnMouseMove and OnMouseUp, because the form is
    ' set to transparent on the transparency key.

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim myImage As Bitmap = Me.BackgroundImage
            If Not (myImage Is Nothing) Then
                ' A press on a pixel matching the transparency key returns early, so it neither
                ' starts a drag nor reaches the base handler.
                If myImage.GetPixel(e.X, e.Y).ToArgb = Me.TransparencyKey.ToArgb Then
                    Return
                End If
            End If

            _isMoving = True
            XOffset = e.X
            YOffset = e.Y
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If _isMoving Then
            ' Uses the same offset arithmetic as the label handler, but with e in the form's own
            ' client coordinates.
            Me.Location = New Point( _
                Me.Location.X + e.X - XOffset, _
                Me.Location.Y + e.Y - YOffset)
        End If
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            _isMoving = False
        End If
        MyBase.OnMouseUp(e)
    End Sub

#End Region

End Class
