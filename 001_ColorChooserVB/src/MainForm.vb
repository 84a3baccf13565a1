''' <summary>
''' Hosts several demos of the RGB and HSV color types: picking a color through two custom chooser
''' dialogs or the standard ColorDialog, printing equality results, blending two colors and applying
''' fixed or slider offsets to a color. Colors move between labels and RGB values through RGB's
''' constructor from Color, its implicit use where a Color is expected, and its + and / operators.
''' SetColor, SetLabelColor and SetLabelText are shared by the demos, and SetLabelText must run
''' after a label's BackColor is set because it reads that BackColor. The field rgbValue holds the
''' running color for the checkbox demo and is set by Main_Load and Button6_Click.
''' </summary>
Public Class MainForm

#Region "Enums"

    ''' <summary>
    ''' Its values are added to rgbValue through RGB's + operator, so Add adds 255 and Subtract adds
    ''' -255.
    ''' </summary>
    Private Enum AddSubtractOption
        Add = 255
        Subtract = -255
    End Enum

#End Region

#Region "Variables"

    Private labelColor As Color
    Private rgbValue As RGB

#End Region

#Region "Form Interface"

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim myForm As New ColorChooser1

        myForm.Color = Label1.BackColor
        ' A form shown with ShowDialog is not disposed when it closes, so Dispose is called
        ' afterwards whether or not the user pressed OK.
        If myForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            labelColor = myForm.Color
            Label1.BackColor = myForm.Color
        End If
        myForm.Dispose()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim myForm As New ColorChooser2

        myForm.Color = Label1.BackColor
        If myForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            labelColor = myForm.Color
            Label1.BackColor = myForm.Color
        End If
        myForm.Dispose()
    End Sub

    Private Sub btnStandard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStandard.Click
        ' ColorDialog1 is reused between clicks, so it is seeded with the label's current color
        ' each time, and FullOpen shows the custom color panel at once.
        ColorDialog1.Color = Label1.BackColor
        ColorDialog1.FullOpen = True
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            labelColor = ColorDialog1.Color
            Label1.BackColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Dim offsetColor As RGB

        ' The start is ForeColor, not BackColor. SetColor sets both to the chosen base color, but
        ' only BackColor gets the offset, so each scroll starts again from the base. With a base
        ' of red and a value of 40, the result is red + 40 every time, never compounding.
        offsetColor = New RGB(colorLabelAddSubtract.ForeColor)
        offsetColor += TrackBar1.Value
        colorLabelAddSubtract.BackColor = offsetColor
        colorStringLabelAddSubtract.Text = offsetColor.ToString

    End Sub

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        labelColor = Label1.BackColor
        SetLabelText(colorLabel1, colorStringLabel1)
        SetLabelText(colorLabel2, colorStringLabel2)
        ' SetColor must run before SetLabelText, which formats the label's BackColor.
        SetColor(colorLabelAddSubtract, Color.Red)
        rgbValue = Color.Red
        SetLabelText(colorLabelAddSubtract, colorStringLabelAddSubtract)
    End Sub

#End Region

#Region "Test Equality Interface"

    Private Sub ClearInfo()
        lstResults.Items.Clear()
    End Sub

    Private Sub DisplayInfo(ByVal caption As String)
        lstResults.Items.Add(caption)
    End Sub

    ''' <summary>
    ''' Writes one list line as "caption: value", for example "rgb1 = rgb2: True".
    ''' </summary>
    Private Sub DisplayInfo(ByVal caption As String, ByVal value As Object)
        DisplayInfo(String.Format("{0}: {1}", caption, value))
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim rgb1 As New RGB(255, 0, 0)
        Dim rgb2 As New RGB(255, 0, 0)
        Dim rgb3 As New RGB(0, 255, 255)
        Dim rgb4 As RGB = Nothing
        Dim rgb5 As RGB = New RGB(255, 109, 126)

        Dim hsv1 As New HSV(250, 146, 255)
        Dim hsv2 As New HSV(250, 146, 255)

        ClearInfo()
        DisplayInfo("rgb1", rgb1.ToString)
        DisplayInfo("rgb2", rgb2.ToString)
        DisplayInfo("rgb3", rgb3.ToString)
        DisplayInfo("rgb4", "Nothing")
        DisplayInfo("rgb5", rgb5.ToString)

        DisplayInfo("hsv1", hsv1.ToString)
        DisplayInfo("hsv2", hsv2.ToString)

        DisplayInfo("rgb1.Equals(rgb2)", rgb1.Equals(rgb2))
        DisplayInfo("rgb1.Equals(rgb3)", rgb1.Equals(rgb3))

        DisplayInfo("rgb1 = rgb2", rgb1 = rgb2)
        DisplayInfo("rgb1 = Color.Red", rgb1 = Color.Red)
        DisplayInfo("rgb1 = rgb4", rgb1 = rgb4)
        DisplayInfo("rgb4 = Color.Red", rgb4 = Color.Red)
        DisplayInfo("rgb5 = hsv1", rgb5 = hsv1)
        DisplayInfo("hsv1 = hsv2", hsv1 = hsv2)
        DisplayInfo("hsv1 = rgb5", hsv1 = rgb5)


    End Sub

#End Region

#Region "Blend Colors Interface"

    Private Sub blendColorsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles blendColorsButton.Click
        Dim color_1 As RGB
        Dim color_2 As RGB

        color_1 = New RGB(colorLabel1.BackColor)
        color_2 = New RGB(colorLabel2.BackColor)

        ' Uses RGB's + operator and its / operator with an Integer, then converts the result back
        ' to a Color for BackColor.
        colorLabel3.BackColor = (color_1 + color_2) / 2
        SetLabelText(colorLabel3, colorStringLabel3)
    End Sub

    Private Sub selectColorButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selectColorButton1.Click
        SetLabelColor(colorLabel1)
        SetLabelText(colorLabel1, colorStringLabel1)
    End Sub

    Private Sub selectColorButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selectColorButton2.Click
        SetLabelColor(colorLabel2)
        SetLabelText(colorLabel2, colorStringLabel2)
    End Sub

    Private Sub SetLabelText(ByVal lblColor As Label, ByVal lbl As Label)
        lbl.Text = New RGB(lblColor.BackColor).ToString
    End Sub

    Private Sub SetLabelColor(ByVal lbl As Label)
        Dim form As New ColorChooser2
        Try
            form.Color = lbl.BackColor
            ' On Cancel the label keeps its color. Finally disposes the dialog even if ShowDialog
            ' throws.
            If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SetColor(lbl, form.Color)
            End If
        Finally
            If Not form Is Nothing Then
                form.Dispose()
            End If
        End Try
    End Sub

    Private Sub SetColor(ByVal lbl As Label, ByVal clr As Color)
        ' ForeColor is set to the same color as BackColor, and TrackBar1_Scroll reads it as the
        ' untouched base color.
        lbl.BackColor = clr
        lbl.ForeColor = clr
    End Sub

#End Region


#Region "Make a Color Black/White Interface"

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, so checking then unchecking this box
    ''' adds 255 and then -255 to rgbValue.
    ''' </summary>
    Private Sub add255Checkbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles add255Checkbox.CheckedChanged
        Dim value As AddSubtractOption

        If add255Checkbox.Checked Then
            value = AddSubtractOption.Add
        Else
            value = AddSubtractOption.Subtract
        End If

        AddSubtractDemo(colorLabel4, value)
    End Sub

    Private Sub subtract255CheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles subtract255CheckBox.CheckedChanged
        Dim value As AddSubtractOption
        If subtract255CheckBox.Checked Then
            value = AddSubtractOption.Subtract
        Else
            value = AddSubtractOption.Add
        End If
        AddSubtractDemo(colorLabel4, value)
    End Sub

    Private Sub AddSubtractDemo(ByVal lbl As Label, ByVal value As AddSubtractOption)
        ' rgbValue accumulates: each event offsets the result of earlier ones rather than the
        ' color picked by Button6_Click.
        rgbValue += value
        lbl.BackColor = rgbValue
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        add255Checkbox.Checked = False
        subtract255CheckBox.Checked = False
        SetLabelColor(colorLabel4)
        rgbValue = New RGB(colorLabel4.BackColor)
        TrackBar1.Value = 0
    End Sub

    Private Sub selectAddSubtractColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selectAddSubtractColor.Click
        SetLabelColor(colorLabelAddSubtract)
        SetLabelText(colorLabelAddSubtract, colorStringLabelAddSubtract)
    End Sub

#End Region



End Class
