''' <summary>
''' Modal dialog that picks a color by red, green and blue. The caller sets Color before ShowDialog
''' and reads it back after OK; the swatch and its text follow the three sliders.
''' </summary>
Public Class ColorChooser1
    Inherits Form

    ''' <summary>
    ''' Index 0, 1 and 2 feed the first, second and third arguments of ToColor and Describe. The
    ''' constructor gives each slider the range 0 to 255.
    ''' </summary>
    Private ReadOnly Sliders() As TrackBar = {New TrackBar, New TrackBar, New TrackBar}
    Private ReadOnly swatch As New Label
    Private ReadOnly valueText As New Label

    Public Sub New()
        Me.New("Choose a Color by RGB", "Red", "Green", "Blue")
    End Sub

    ''' <summary>
    ''' names needs at least three entries, or names(i) throws IndexOutOfRangeException. The
    ''' ShowColor call at the end reaches the overridable ToColor and Describe, so a subclass's
    ''' overrides already run inside this constructor.
    ''' </summary>
    Protected Sub New(ByVal title As String, ByVal ParamArray names() As String)
        Me.Text = title
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.ClientSize = New Size(350, 170)
        For i As Integer = 0 To 2
            ' Each row sits 40 pixels below the one before it: the labels at y 14, 54 and 94, and
            ' the sliders at 8, 48 and 88.
            Me.Controls.Add(New Label With {.Text = names(i), .Location = New Point(8, 14 + i * 40), .AutoSize = True})
            Sliders(i).Name = names(i)
            Sliders(i).SetRange(0, 255)
            Sliders(i).TickFrequency = 32
            Sliders(i).Location = New Point(70, 8 + i * 40)
            Sliders(i).Size = New Size(160, 36)
            ' Setting Color moves the sliders one at a time, so ShowColor may run once per changed
            ' slider and briefly show a mix of old and new values.
            AddHandler Sliders(i).ValueChanged, AddressOf ShowColor
            Me.Controls.Add(Sliders(i))
        Next
        swatch.Location = New Point(250, 10)
        swatch.Size = New Size(70, 50)
        valueText.Location = New Point(250, 66)
        valueText.AutoSize = True
        ' A button's DialogResult closes the modal dialog with that result, so neither button
        ' needs a Click handler.
        Dim okButton As New Button With {.Text = "OK", .DialogResult = Windows.Forms.DialogResult.OK, .Location = New Point(180, 135)}
        Dim cancelButton As New Button With {.Text = "Cancel", .DialogResult = Windows.Forms.DialogResult.Cancel, .Location = New Point(265, 135)}
        Me.AcceptButton = okButton
        Me.CancelButton = cancelButton
        Me.Controls.AddRange(New Control() {swatch, valueText, okButton, cancelButton})
        ' The sliders start at 0 and no ValueChanged has fired yet, so this call paints the
        ' starting swatch and text.
        ShowColor(Nothing, EventArgs.Empty)
    End Sub

    Public Property Color() As Color
        Get
            Return ToColor(Sliders(0).Value, Sliders(1).Value, Sliders(2).Value)
        End Get
        Set(ByVal value As Color)
            Dim parts() As Integer = FromColor(value)
            For i As Integer = 0 To 2
                ' FromColor must return values within 0 to 255, because a value outside the slider
                ' range makes the Value setter throw ArgumentOutOfRangeException.
                Sliders(i).Value = parts(i)
            Next
        End Set
    End Property

    Protected Overridable Function ToColor(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer) As Color
        Return New RGB(a, b, c)
    End Function

    Protected Overridable Function FromColor(ByVal value As Color) As Integer()
        Dim rgbValue As New RGB(value)
        Return New Integer() {rgbValue.R, rgbValue.G, rgbValue.B}
    End Function

    Protected Overridable Function Describe(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer) As String
        Return New RGB(a, b, c).ToString
    End Function

    Private Sub ShowColor(ByVal sender As Object, ByVal e As EventArgs)
        swatch.BackColor = Me.Color
        valueText.Text = Describe(Sliders(0).Value, Sliders(1).Value, Sliders(2).Value)
    End Sub
End Class
