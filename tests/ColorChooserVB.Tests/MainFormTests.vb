Imports ColorChooserVB

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test drives a MainForm by control names and answers its modal dialogs with WhenShown. The
''' assembly attribute keeps the tests serial because they share Application.OpenForms and the UI
''' thread.
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets a fresh form, which Dispose
    ''' closes.
    ''' </summary>
    Private ReadOnly form As New MainForm

    Public Sub New()
        form.Show()
        ' DoEvents lets the pending show and layout messages run before any control is clicked.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private Function Find(Of T As Control)(ByVal name As String) As T
        ' The search covers nested controls too and takes the first match. A missing name throws
        ' IndexOutOfRangeException.
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub StandardColorDialogPutsThePickedColorOnTheSwatch()
        ' The answer is registered before the click because PerformClick blocks in the dialog's
        ' modal loop until the dialog closes.
        WhenShown(Of Form)(Sub(dialog)
                               ' This finds the color grid of the standard dialog by its type
                               ' name, clicks one of its child controls and presses OK. The swatch
                               ' is then expected to be white.
                               Dim baseColors As Control = dialog.Controls.Cast(Of Control).First(Function(c) c.GetType().Name = "BaseColorControl")
                               Raise(baseColors.Controls(1), "OnClick", EventArgs.Empty)
                               dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                           End Sub)
        Find(Of Button)("btnStandard").PerformClick()
        Assert.Equal(Color.White.ToArgb, Find(Of Label)("Label1").BackColor.ToArgb)
    End Sub

    <Theory>
    <InlineData("Button1")>
    <InlineData("Button2")>
    Public Sub TestFormsPutTheColorOnTheSwatchOnOkOnly(ByVal button As String)
        Dim picked As Color = Color.FromArgb(255, 109, 126)
        ' OK must carry the picked color to the swatch. The second round sets black and cancels,
        ' and the swatch must keep the first color.
        WhenShown(Of ColorChooser1)(Sub(dialog)
                                        dialog.Color = picked
                                        dialog.AcceptButton.PerformClick()
                                    End Sub)
        Find(Of Button)(button).PerformClick()
        Assert.Equal(picked.ToArgb, Find(Of Label)("Label1").BackColor.ToArgb)

        WhenShown(Of ColorChooser1)(Sub(dialog)
                                        dialog.Color = Color.Black
                                        dialog.CancelButton.PerformClick()
                                    End Sub)
        Find(Of Button)(button).PerformClick()
        Assert.Equal(picked.ToArgb, Find(Of Label)("Label1").BackColor.ToArgb)
    End Sub

    <Theory>
    <InlineData(100, "(255, 100, 100)")>
    <InlineData(-100, "(155, 0, 0)")>
    Public Sub SliderAddsToTheSelectedColor(ByVal offset As Integer, ByVal expected As String)
        Dim slider As TrackBar = Find(Of TrackBar)("TrackBar1")
        ' Setting Value does not raise Scroll, so OnScroll is called directly. The expected
        ' strings fit a start of (255, 0, 0): plus 100 gives (355, 100, 100), shown as (255, 100,
        ' 100), and minus 100 gives (155, -100, -100), shown as (155, 0, 0).
        slider.Value = offset
        Raise(slider, "OnScroll", EventArgs.Empty)
        Assert.Equal(expected, Find(Of Label)("colorStringLabelAddSubtract").Text)
        Assert.Equal(expected, New RGB(Find(Of Label)("colorLabelAddSubtract").BackColor).ToString)
    End Sub

    <Fact>
    Public Sub EqualityOperatorsAreListed()
        Find(Of Button)("Button3").PerformClick()
        ' Assert.Contains checks that each line is present, not where it sits in the list.
        Dim items As String() = Find(Of ListBox)("lstResults").Items.Cast(Of String).ToArray
        For Each line As String In {"rgb5 = hsv1: True", "hsv1 = hsv2: True", "hsv1 = rgb5: True", "rgb1 = rgb4: False", "rgb4 = Color.Red: False"}
            Assert.Contains(line, items)
        Next
    End Sub

    <Fact>
    Public Sub BlendAveragesTheTwoColors()
        Find(Of Button)("blendColorsButton").PerformClick()
        ' 127 is half of 255 rounded down, as when a full channel and an empty channel are
        ' averaged.
        Assert.Equal("(127, 0, 127)", Find(Of Label)("colorStringLabel3").Text)
        Assert.Equal(Color.FromArgb(127, 0, 127).ToArgb, Find(Of Label)("colorLabel3").BackColor.ToArgb)
    End Sub

    <Fact>
    Public Sub SelectColorUsesColorChooser2()
        WhenShown(Of ColorChooser2)(Sub(dialog)
                                        dialog.Color = Color.Lime
                                        dialog.AcceptButton.PerformClick()
                                    End Sub)
        Find(Of Button)("selectColorButton1").PerformClick()
        Assert.Equal("(0, 255, 0)", Find(Of Label)("colorStringLabel1").Text)
    End Sub

    <Fact>
    Public Sub Add255MakesRedWhiteAndSubtract255BringsItBack()
        Dim swatch As Label = Find(Of Label)("colorLabel4")
        Find(Of CheckBox)("add255Checkbox").Checked = True
        Assert.Equal(Color.White.ToArgb, swatch.BackColor.ToArgb)
        ' The return to red fits the unclamped sums pinned in ColorModelTests: (510, 255, 255)
        ' minus 255 is (255, 0, 0).
        Find(Of CheckBox)("subtract255CheckBox").Checked = True
        Assert.Equal(Color.Red.ToArgb, swatch.BackColor.ToArgb)
    End Sub

    <Theory>
    <InlineData("add255Checkbox")>
    <InlineData("subtract255CheckBox")>
    Public Sub PickingANewColorUnchecksWithoutShiftingIt(ByVal box As String)
        ' A shift box is checked first. Picking Lime through Button6 must clear it and put Lime on
        ' the swatch unshifted.
        Find(Of CheckBox)(box).Checked = True
        WhenShown(Of ColorChooser2)(Sub(dialog)
                                        dialog.Color = Color.Lime
                                        dialog.AcceptButton.PerformClick()
                                    End Sub)
        Find(Of Button)("Button6").PerformClick()
        Assert.False(Find(Of CheckBox)(box).Checked)
        Assert.Equal(Color.Lime.ToArgb, Find(Of Label)("colorLabel4").BackColor.ToArgb)
    End Sub
End Class
