''' <summary>
''' A color as hue, saturation and value, each on the [0, 255] scale that RGB.ToHSV gives them:
''' hue 0 to 255 stands for 0 to 360 degrees.
''' </summary>
Public Class HSV
    ''' <summary>
    ''' The values are stored as given, without clamping. S or V above 255 or below 0 pushes the
    ''' fractions outside 0 to 1, and Color.FromArgb then throws ArgumentException.
    ''' </summary>
    Private ReadOnly HValue As Integer
    Private ReadOnly SValue As Integer
    Private ReadOnly VValue As Integer
    Public ReadOnly Property H() As Integer
        Get
            Return Me.HValue
        End Get
    End Property
    Public ReadOnly Property S() As Integer
        Get
            Return Me.SValue
        End Get
    End Property
    Public ReadOnly Property V() As Integer
        Get
            Return Me.VValue
        End Get
    End Property
    Public Sub New(ByVal H As Integer, ByVal S As Integer, ByVal V As Integer)
        Me.HValue = H
        Me.SValue = S
        Me.VValue = V
    End Sub
    Public Overrides Function ToString() As String
        Return String.Format("({0}, {1}, {2})", Me.H, Me.S, Me.V)
    End Function
    ''' <summary>
    ''' Inverts RGB.ToHSV: the hue picks one of six sectors of the color wheel, and the fraction
    ''' within it moves the middle component. HSV(250, 146, 255) gives (255, 109, 126).
    ''' </summary>
    Shared Widening Operator CType(ByVal value As HSV) As Color
        ' A Nothing HSV becomes the default Color, which equals Color.Empty.
        If value Is Nothing Then Return Nothing
        ' The hue is scaled to six sectors before flooring: H 250 gives 250 / 255 * 6, about 5.88,
        ' which is sector 5 with f about 0.88.
        Dim hue As Decimal = CDec(value.H) / 255 * 6
        Dim saturation As Decimal = CDec(value.S) / 255
        Dim v As Decimal = CDec(value.V) / 255
        Dim sector As Integer = CInt(Math.Floor(hue))
        Dim f As Decimal = hue - sector
        Dim p As Decimal = v * (1 - saturation)
        Dim q As Decimal = v * (1 - saturation * f)
        Dim t As Decimal = v * (1 - saturation * (1 - f))
        ' H 255 gives a hue of exactly 6, and Mod 6 sends it back to case 0 with f 0, the same as
        ' H 0. For HSV(0, 255, 255), p and t are 0, so case 0 returns (255, 0, 0).
        Select Case sector Mod 6
            Case 0
                Return FromFractions(v, t, p)
            Case 1
                Return FromFractions(q, v, p)
            Case 2
                Return FromFractions(p, v, t)
            Case 3
                Return FromFractions(p, q, v)
            Case 4
                Return FromFractions(t, p, v)
            Case Else
                Return FromFractions(v, p, q)
        End Select
    End Operator
    Private Shared Function FromFractions(ByVal red As Decimal, ByVal green As Decimal, ByVal blue As Decimal) As Color
        ' Convert.ToInt32 rounds a Decimal to the nearest integer, with halves going to even, so a
        ' q of about 0.4948 becomes 126.18 and then 126.
        Return Color.FromArgb(Convert.ToInt32(red * 255), Convert.ToInt32(green * 255), Convert.ToInt32(blue * 255))
    End Function
    Public Overloads Shared Operator =(ByVal value1 As HSV, ByVal value2 As HSV) As Boolean
        ' Two Nothing values are equal, while one Nothing against an instance is not.
        If value1 Is Nothing And value2 Is Nothing Then Return True
        If value1 Is Nothing Or value2 Is Nothing Then Return False
        Return value1.H = value2.H AndAlso value1.S = value2.S AndAlso value1.V = value2.V
    End Operator
    Public Overloads Shared Operator <>(ByVal value1 As HSV, ByVal value2 As HSV) As Boolean
        Return Not value1 = value2
    End Operator
    Public Overloads Shared Operator =(ByVal value1 As HSV, ByVal value2 As RGB) As Boolean
        ' This defers to the operator that takes RGB first, so both argument orders give the same
        ' answer.
        Return value2 = value1
    End Operator
    Public Overloads Shared Operator <>(ByVal value1 As HSV, ByVal value2 As RGB) As Boolean
        Return Not value2 = value1
    End Operator
End Class
