''' <summary>
''' Represents a colour as red, green and blue components and offers arithmetic, comparison and
''' conversion to and from Color and HSV. The setters store values unchanged in the private fields,
''' and the getters clamp them to 0–255 when read. The arithmetic operators work on the raw fields,
''' so intermediate sums can go past 255 and are only clamped when a component is read. Equality,
''' hashing and the Color conversion all go through the clamped getters, so they agree with one
''' another.
''' </summary>
Public Class RGB
    ''' <summary>
    ''' Raw backing values; they may be outside 0–255 after construction or arithmetic.
    ''' </summary>
    Private BValue As Integer
    Private GValue As Integer
    Private RValue As Integer
    Public Property B() As Integer
        Get
            Return GetValueWithinRange(Me.BValue)
        End Get
        Set(ByVal value As Integer)
            Me.BValue = value
        End Set
    End Property
    Public Property G() As Integer
        Get
            Return GetValueWithinRange(Me.GValue)
        End Get
        Set(ByVal value As Integer)
            Me.GValue = value
        End Set
    End Property
    Public Property R() As Integer
        Get
            Return GetValueWithinRange(Me.RValue)
        End Get
        Set(ByVal value As Integer)
            Me.RValue = value
        End Set
    End Property
    ''' <summary>
    ''' Example: 300 becomes 255, and -5 becomes 0; values already within range pass through
    ''' unchanged.
    ''' </summary>
    Private Function GetValueWithinRange(ByVal value As Integer) As Integer
        'Clamps value within [0, 255] range
        Dim ret As Integer = value
        ret = Math.Min(255, ret) 'Don't allow values larger than 255
        ret = Math.Max(0, ret) 'Don't allow values smaller than 0
        Return ret
    End Function
    Public Sub New(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer)
        Me.R = R
        Me.G = G
        Me.B = B
    End Sub
    ''' <summary>
    ''' Color components are bytes, so these always start within range.
    ''' </summary>
    Public Sub New(ByVal value As Color)
        Me.R = value.R
        Me.G = value.G
        Me.B = value.B
    End Sub
    Public Overrides Function ToString() As String
        Return String.Format("({0}, {1}, {2})", Me.R, Me.G, Me.B)
    End Function
    ''' <summary>
    ''' Adds the raw fields, so (200,0,0) + (100,0,0) stores 300 for red, and R reads back as 255.
    ''' </summary>
    Public Overloads Shared Operator +(ByVal value1 As RGB, ByVal value2 As RGB) As RGB
        If value1 Is Nothing OrElse value2 Is Nothing Then Return Nothing
        Return New RGB(value1.RValue + value2.RValue, _
                       value1.GValue + value2.GValue, _
                       value1.BValue + value2.BValue)
    End Operator
    ''' <summary>
    ''' Adds the same integer to each raw component; a negative value darkens the colour.
    ''' </summary>
    Public Overloads Shared Operator +(ByVal RGBvalue As RGB, ByVal integerValue As Integer) As RGB
        If RGBvalue Is Nothing Then Return Nothing
        Return New RGB(RGBvalue.RValue + integerValue, _
                       RGBvalue.GValue + integerValue, _
                       RGBvalue.BValue + integerValue)
    End Operator
    ''' <summary>
    ''' Delegates to integer division, so fractions are truncated: (255,128,1) / 2 gives (127,64,0).
    ''' </summary>
    Public Overloads Shared Operator /(ByVal value As RGB, ByVal divisor As Integer) As RGB
        Return value \ divisor
    End Operator
    ''' <summary>
    ''' Divides raw fields, so a sum such as 300 + 200 divided by 2 averages to 250 rather than 255.
    ''' A zero divisor throws before any object is built.
    ''' </summary>
    Public Overloads Shared Operator \(ByVal value As RGB, ByVal divisor As Integer) As RGB
        If value Is Nothing Then Return Nothing
        If divisor = 0 Then Throw New DivideByZeroException()
        Return New RGB(value.RValue \ divisor, _
                       value.GValue \ divisor, _
                       value.BValue \ divisor)
    End Operator
    Shared Widening Operator CType(ByVal value As RGB) As Color
        If value Is Nothing Then Return Nothing
        ' Uses the clamped getters, so Color.FromArgb always receives values in 0–255 and the
        ' result is opaque.
        Return Color.FromArgb(value.R, value.G, value.B)
    End Operator
    Shared Widening Operator CType(ByVal value As Color) As RGB
        Return New RGB(value)
    End Operator
    Public Overloads Shared Narrowing Operator CType(ByVal value As RGB) As HSV
        If value Is Nothing Then Return Nothing
        Return RGB.ToHSV(value)
    End Operator
    ''' <summary>
    ''' Compares clamped values, so an instance holding raw 300 equals one holding 255.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal value1 As RGB, ByVal value2 As RGB) As Boolean
        If value1 Is Nothing And value2 Is Nothing Then Return True
        If value1 Is Nothing Then Return False
        Return value1.Equals(value2)
    End Operator
    Public Overloads Shared Operator =(ByVal value1 As RGB, ByVal value2 As Color) As Boolean
        If value1 Is Nothing Then Return False
        Return value1.Equals(value2)
    End Operator
    Public Overloads Shared Operator =(ByVal value1 As RGB, ByVal value2 As HSV) As Boolean
        If value1 Is Nothing And value2 Is Nothing Then Return True
        If value1 Is Nothing Then Return False
        Return value1.Equals(value2)
    End Operator
    Public Overloads Shared Operator <>(ByVal value1 As RGB, ByVal value2 As Color) As Boolean
        Return Not value1 = value2
    End Operator
    Public Overloads Shared Operator <>(ByVal value1 As RGB, ByVal value2 As RGB) As Boolean
        Return Not value1 = value2
    End Operator
    Public Overloads Shared Operator <>(ByVal value1 As RGB, ByVal value2 As HSV) As Boolean
        Return Not value1 = value2
    End Operator
    Public Overloads Function Equals(ByVal value As RGB) As Boolean
        If value Is Nothing Then Return False
        Return Me.R = value.R AndAlso _
               Me.G = value.G AndAlso _
               Me.B = value.B
    End Function
    Public Overloads Function Equals(ByVal value As Color) As Boolean
        Return Me.Equals(New RGB(value))
    End Function
    ''' <summary>
    ''' The HSV is first converted to Color, so the result depends on that conversion's rounding.
    ''' </summary>
    Public Overloads Function Equals(ByVal value As HSV) As Boolean
        If value Is Nothing Then Return False
        Return Me.Equals(New RGB(CType(value, Color)))
    End Function
    ''' <summary>
    ''' Hashes the equivalent Color, which stays consistent with Equals because both use the clamped
    ''' components.
    ''' </summary>
    Public Overloads Function GetHashCode() As Integer
        Return CType(Me, Color).GetHashCode()
    End Function
    ''' <summary>
    ''' Standard RGB-to-HSV on 0–1 fractions, then all three results are scaled to 0–255, with hue
    ''' included. Pure green (0,255,0) gives H = 2·60 = 120°, which becomes 85.
    ''' </summary>
    Private Shared Function ToHSV(ByVal RGB As RGB) As HSV
        Dim red As Decimal = CDec(RGB.R) / 255
        Dim green As Decimal = CDec(RGB.G) / 255
        Dim blue As Decimal = CDec(RGB.B) / 255
        Dim minValue As Decimal = Math.Min(Math.Min(red, green), blue)
        Dim maxValue As Decimal = Math.Max(Math.Max(red, green), blue)
        Dim delta As Decimal = maxValue - minValue
        Dim H, S, V As Decimal
        ' Black or grey has no defined hue, so hue and saturation are both zero.
        If maxValue = 0 Or delta = 0 Then
            H = 0
            S = 0
        Else
            S = delta / maxValue
            If red = maxValue Then
                H = (green - blue) / delta
            ElseIf green = maxValue Then
                H = 2 + (blue - red) / delta
            Else
                H = 4 + (red - green) / delta
            End If
        End If
        H = H * 60
        ' Hue turns negative when red is the maximum and blue exceeds green. For (255,0,128), H ≈
        ' -30° becomes 330°.
        If H < 0 Then H += 360
        V = maxValue
        ' Convert.ToInt32 rounds to the nearest integer, with halves going to the even number.
        Return New HSV(Convert.ToInt32(H / 360 * 255), Convert.ToInt32(S * 255), Convert.ToInt32(V * 255))
    End Function
End Class
