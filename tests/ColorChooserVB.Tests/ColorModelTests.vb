Imports ColorChooserVB

Public Class ColorModelTests
    <Fact>
    Public Sub RgbClampsOnReadButSumsKeepTheOverflow()
        ' ToString shows 300 and -5 clamped to 255 and 0.
        Dim value As New RGB(300, -5, 10)
        Assert.Equal("(255, 0, 10)", value.ToString)
        ' The sum of 300 survives until it is read, so halving it gives 150 rather than half of a
        ' clamped 255.
        Assert.Equal("(150, 0, 0)", ((New RGB(200, 0, 0) + New RGB(100, 0, 0)) / 2).ToString)
        ' Adding 255 to every channel gives (510, 255, 255), which reads back as white.
        Assert.Equal("(255, 255, 255)", (New RGB(255, 0, 0) + 255).ToString)
        ' Equality compares the clamped values.
        Assert.True(New RGB(300, 0, 0) = New RGB(255, 0, 0))
    End Sub

    <Fact>
    Public Sub DivisionByZeroThrowsExceptOnNothing()
        ' Integer division by zero throws, while the operators return Nothing when an operand is
        ' Nothing.
        Assert.Throws(Of DivideByZeroException)(Function() New RGB(1, 2, 3) \ 0)
        Dim nothingValue As RGB = Nothing
        Assert.Null(nothingValue / 0)
        Assert.Null(nothingValue + New RGB(1, 1, 1))
    End Sub

    <Fact>
    Public Sub ConversionWorksBothWays()
        Dim fromHsv As Color = New HSV(250, 146, 255)
        Assert.Equal(Color.FromArgb(255, 109, 126).ToArgb, fromHsv.ToArgb)
        Assert.Equal("(250, 146, 255)", CType(New RGB(255, 109, 126), HSV).ToString)
        ' Pure green has hue 85, a third of the 255 scale.
        Assert.Equal("(85, 255, 255)", CType(New RGB(0, 255, 0), HSV).ToString)
        Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb, CType(New HSV(85, 255, 255), Color).ToArgb)
        ' Gray has no saturation, so hue reads 0 and V keeps the shared 128.
        Assert.Equal("(0, 0, 128)", CType(New RGB(128, 128, 128), HSV).ToString)
    End Sub

    <Fact>
    Public Sub EqualityAgainstNothing()
        Dim noRgb As RGB = Nothing
        Dim noHsv As HSV = Nothing
        Assert.False(New RGB(0, 0, 0) = noRgb)
        Assert.True(noRgb = noRgb)
        Assert.False(noRgb = Color.Black)
        Assert.True(noRgb <> Color.Black)
        Assert.False(New RGB(0, 0, 0) = noHsv)
        Assert.False(New HSV(0, 0, 0) = noHsv)
        Assert.True(noHsv = noHsv)
        Assert.True(noHsv = noRgb)
        Assert.True(New HSV(1, 2, 3) <> New HSV(1, 2, 4))
    End Sub
End Class
