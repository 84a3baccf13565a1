''' <summary>
''' The same dialog as ColorChooser1, picking by hue, saturation and value through HSV.
''' </summary>
Public Class ColorChooser2
    Inherits ColorChooser1

    Public Sub New()
        ' The three labels also become the slider names, and each slider still spans 0 to 255.
        MyBase.New("Choose a Color by HSV", "Hue", "Saturation", "Value")
    End Sub

    Protected Overrides Function ToColor(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer) As Color
        Return New HSV(a, b, c)
    End Function

    Protected Overrides Function FromColor(ByVal value As Color) As Integer()
        ' Color reaches HSV by way of RGB, and Color.Lime comes out as (85, 255, 255), as the
        ' tests check.
        Dim hsvValue As HSV = CType(New RGB(value), HSV)
        Return New Integer() {hsvValue.H, hsvValue.S, hsvValue.V}
    End Function

    Protected Overrides Function Describe(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer) As String
        Return New HSV(a, b, c).ToString
    End Function
End Class
